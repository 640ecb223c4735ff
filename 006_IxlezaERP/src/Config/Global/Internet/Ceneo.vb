' Stores two Ceneo settings as plain strings: an ID and the number of days to delivery. Both go
' through the string helpers of Configuration(Of Ceneo) under their own numbers, and an empty
' string is passed as the fallback when reading.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet

    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class Ceneo
        Inherits Configuration(Of Ceneo)

#Region "Konfigurace"

        ''' <summary>
        ''' ID
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("ID")>
        <Category("Ceneo")>
        <Description("")>
        Public Property ID As String
            Get
                Return GetValueString(8110811, "")
            End Get
            Set(value As String)
                SetValueString(8110811, value)
            End Set
        End Property

        ''' <summary>
        ''' Počet dnů do doručení
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Počet dnů do doručení")>
        <Category("Ceneo")>
        <Description("")>
        Public Property DaysToSend As String
            Get
                ' The day count is kept as text, so whatever string is stored is returned
                ' unchanged; no conversion to a number happens in this class.
                Return GetValueString(8110812, "")
            End Get
            Set(value As String)
                SetValueString(8110812, value)
            End Set
        End Property


#End Region

    End Class

End Namespace
