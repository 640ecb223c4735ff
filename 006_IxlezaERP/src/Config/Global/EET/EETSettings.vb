Imports System.ComponentModel

Namespace Config.Global.EET

    ''' <summary>
    ''' EET (electronic registration of sales) module settings read by Accounting.CZ_EET.EETProcess.
    ''' </summary>
    <Browsable(True)>
    Public Class EETSettings
        Inherits Configuration(Of EETSettings)

        ''' <summary>
        ''' The Czech DisplayName and the "EET" Category are what a PropertyGrid shows, since the
        ''' class is Browsable. The value is read and written through the key
        ''' SettingsCodes.EETAppActive, not through the property name.
        ''' </summary>
        <DisplayName("Zapnutí modulu EET")>
        <Category("EET")>
        Public Property EETAppActive As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.EETAppActive, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.EETAppActive, value)
            End Set
        End Property

        ''' <summary>
        ''' How many times a sale without a received FIK is sent again.
        ''' </summary>
        <DisplayName("Počet opakování odeslání dotazu")>
        <Category("EET")>
        Public Property EETRepeatCount As Integer
            Get
                Return GetValueInteger(SettingsCodes.EETRepeatCount, 0)
            End Get
            Set(value As Integer)
                ' This writes under the same SettingsCodes.EETRepeatCount key that the getter
                ' reads.
                SetValueInteger(SettingsCodes.EETRepeatCount, value)
            End Set
        End Property

        <DisplayName("Vývojový mód")>
        <Category("EET")>
        Public Property DebugMode As Boolean
            Get
                ' The getter reads the code EETDebugMode although the property is named DebugMode;
                ' the getter and setter must keep using the same code, or a value that is set
                ' would not be read back.
                Return GetValueBoolean(SettingsCodes.EETDebugMode, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.EETDebugMode, value)
            End Set
        End Property

        <DisplayName("Logovat události")>
        <Category("EET")>
        Public Property EETLogging As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.EETLogging, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.EETLogging, value)
            End Set
        End Property

    End Class

End Namespace
