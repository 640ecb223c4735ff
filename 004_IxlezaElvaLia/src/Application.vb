' Reports, through shared read-only properties, the running process's main module name and file
' version and the app domain's base directory.
Imports System.IO

Public Class Application

    Public Shared ReadOnly Property Name As String
        Get
            ' Replace is case-sensitive, so "Tool.EXE" stays unchanged.
            Return Process.GetCurrentProcess.MainModule.ModuleName.Replace(".exe", "")
        End Get
    End Property

    Public Shared ReadOnly Property Version As String
        Get
            Return Process.GetCurrentProcess.MainModule.FileVersionInfo.FileVersion
        End Get
    End Property

    Public Shared ReadOnly Property Directory As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

End Class
