' Stand-in for Infragistics WinForms (no registry serves it). The types follow in this folder.
Namespace Infragistics.Win
End Namespace
