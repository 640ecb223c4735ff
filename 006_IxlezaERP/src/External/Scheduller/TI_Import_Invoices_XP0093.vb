' Defines a scheduled task that imports documents for a chosen partner from a remote FTP folder.
' The task's settings are held as XML. Each read of Config wraps the task's current XML in the
' nested TaskConfiguration, and RunTask starts from that object. That object holds the partner ID,
' the FTP connection details, the source folder and the subfolders for successful and failed
' imports. The System.ComponentModel attributes give each setting a display name, a category and a
' description for editing.
Imports System.ComponentModel
Imports Ixleza.ERP.Config

Namespace External.Scheduller

    Public Class TI_Import_Invoices_XP0093
        Inherits Processing.Scheduller.Task


        Sub New()
            ' The base Task gets a fixed numeric task ID and the Czech display name shown for this
            ' task.
            MyBase.New(1000203034, "Import dokladů XP0093 - MasterHub")
        End Sub

        Public Overrides ReadOnly Property ConfigType As Processing.Scheduller.TaskBase.ConfigTypes
            Get
                ' This matches Config, which builds its settings object from Me.XML rather than
                ' from another store.
                Return Processing.Scheduller.TaskBase.ConfigTypes.XML
            End Get
        End Property

        Public Overrides ReadOnly Property Config As TaskInfoConfiguration
            Get
                ' Each read builds a new TaskConfiguration from the XML held at that moment, so
                ' two reads give separate objects.
                Dim result As New TaskConfiguration
                result.XML = Me.XML
                Return result
            End Get
        End Property

        Public Overrides ReadOnly Property LicenceLevel As Licencing.LicenceLevels
            Get
                Return Licencing.LicenceLevels._independent
            End Get
        End Property

        Protected Overrides Sub RunTask()
            ' This assignment narrows from TaskInfoConfiguration and holds because Config only
            ' ever returns a TaskConfiguration.
            Dim taskConfig As TaskConfiguration = Me.Config
            Try


            Catch ex As Exception
                ' Only the exception message reaches the error event; the stack trace and inner
                ' exceptions are dropped.
                Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._errinfo, ex.Message)
            End Try
        End Sub

        Public Class TaskConfiguration
            Inherits TaskInfoConfiguration


            <DisplayName("ID partner"), Category("Obecné")>
            <Description("Výběr partnera, na ktereho budou doklady importovány")>
            <[ReadOnly](False)>
            Public Property IDPartner As Integer = -1

            <DisplayName("FTP Adresa"), Category("Obecné")>
            <Description("Adresa FTP serveru")>
            <[ReadOnly](False)>
            Public Property FTPHost As String = ""


            <DisplayName("FTP Port"), Category("Obecné")>
            <Description("Port FTP serveru")>
            <[ReadOnly](False)>
            Public Property FTPPort As Integer = 21

            <DisplayName("FTP Uživatel"), Category("Obecné")>
            <Description("Uživatel pro FTP účet")>
            <[ReadOnly](False)>
            Public Property FTPUser As String = ""


            <DisplayName("FTP Heslo"), Category("Obecné")>
            <Description("Heslo pro FTP účet")>
            <[ReadOnly](False)>
            Public Property FTPPassword As String = ""

            <DisplayName("FTP pasivní režim"), Category("Obecné")>
            <Description("Pasivní režim FTP")>
            <[ReadOnly](False)>
            Public Property FTPPasiveMode As Boolean = True

            <DisplayName("Vzdálená složka"), Category("Obecné")>
            <Description("Vzdálená složka na FTP účtu ze které budou doklady načítány")>
            <[ReadOnly](False)>
            Public Property FTPRemoteFolder As String = ""

            <DisplayName("Složka pro úspěšný import"), Category("Obecné")>
            <Description("Úspěšně importované doklady budou přesunuty do této vzdálené podsložky")>
            <[ReadOnly](False)>
            Public Property RemoteArchiveFolderOK As String = ""


            <DisplayName("Složka pro neúspěšný import"), Category("Obecné")>
            <Description("Neúspěšně importované doklady budou přesunuty do této vzdálené podsložky")>
            <[ReadOnly](False)>
            Public Property RemoteArchiveFolderFail As String = ""



        End Class


    End Class




End Namespace
