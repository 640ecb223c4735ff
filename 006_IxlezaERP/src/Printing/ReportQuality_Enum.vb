' Defines duplex modes and copy-printing modes for virtual printing, each numbered from 1.
Namespace Printing

    Namespace VirtualPrint
        Public Enum DuplexType
            Simplex = 1
            Vertical
            Horizontal
        End Enum

        Public Enum PrintCopyTypes
            UseGlobalSettings = 1
            PrintCopyAsStandAloneTask
            PrintCopyViaPrinterDriver
        End Enum
    End Namespace
End Namespace
