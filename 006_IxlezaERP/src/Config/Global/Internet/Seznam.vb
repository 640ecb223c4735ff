' Holds two Seznam identifiers as strings, the retargeting ID and the conversion ID. Each reads
' and writes its own numbered entry through the Configuration base, and reading an unset one gives
' the empty-string fallback.
Imports System.ComponentModel

Namespace Config.Global.Internet

    ''' <summary>
    ''' Obsahuje nastavení seznamových služeb.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class Seznam
        Inherits Configuration(Of Seznam)

#Region "Konfigurace"

        ''' <summary>
        ''' Retargeting ID.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Retargeting ID")>
        <Category("Seznam")>
        <Description("")>
        Public Property RetargetingID As String
            Get
                Return GetValueString(8110719, "")
            End Get
            Set(value As String)
                SetValueString(8110719, value)
            End Set
        End Property

        ''' <summary>
        ''' Conversion ID
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Conversion ID")>
        <Category("Seznam")>
        <Description("")>
        Public Property ConversionID As String
            Get
                ' The conversion ID is stored apart from the retargeting ID, so either can be set
                ' without the other.
                Return GetValueString(8110731, "")
            End Get
            Set(value As String)
                SetValueString(8110731, value)
            End Set
        End Property

#End Region

    End Class

End Namespace
