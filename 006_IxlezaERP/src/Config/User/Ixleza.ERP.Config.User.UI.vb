' Per-user interface settings, most of them stored through the inherited GetValue and SetValue
' helpers under numeric setting IDs. Two properties bypass those helpers. The main window state
' lives in the set_WindowState column of the UZIVATELE row for Session.Info.User.ID. The tab-style
' window flag is read and updated directly in GLOBAL_Setting_User for IDUser. The enums carry
' Czech display texts in Description attributes.
Imports Ixleza.ElvaLia.SQLClient

Namespace Config.User
    <System.ComponentModel.Description("UI (výkon)")> Public Class UI
        Inherits Ixleza.ERP.Config.ConfigurationUser(Of UI)

        ''' <summary>
        ''' Member values match System.Windows.Forms.FormWindowState: Normal 0, Minimized 1,
        ''' Maximized 2.
        ''' </summary>
        Public Enum NxStyleFormWindowState
            <System.ComponentModel.Description("Normální")> normal = 0
            <System.ComponentModel.Description("Minimalizované")> Minimized = 1
            <System.ComponentModel.Description("Maximalizované")> Maximized = 2
        End Enum

        Public Enum NxStyleFormBorderOptions
            <System.ComponentModel.Description("(neutrální)")> _default = 0
            <System.ComponentModel.Description("Barva pozadí hlavního okna")> InheritMainWindowBackground = 1
            <System.ComponentModel.Description("Barevné téma střediska")> InheritBranchThemeColor = 2
        End Enum

        ''' <summary>
        ''' Values follow the numbering of System.Drawing.Text.TextRenderingHint but are listed out
        ''' of order. Value 2 (SingleBitPerPixel) has no member here.
        ''' </summary>
        Public Enum NxTextRenderingHints
            <System.ComponentModel.Description("(výchozí)")> SystemDefault = 0
            <System.ComponentModel.Description("Anti alias")> AntiAlias = 4
            <System.ComponentModel.Description("Anti alias (grid fit)")> AntiAliasGridFit = 3
            <System.ComponentModel.Description("Clear type (grid fit)")> ClearTypeGridFit = 5
            <System.ComponentModel.Description("Single bit per pixel (grid fit)")> SingleBitPerPixelGridFit = 1
        End Enum


        <CustomConverter(CustomConverters.EnumDescConverter)>
        <System.ComponentModel.DisplayName("Velikost hlavního okna (po spuštění)")>
        <System.ComponentModel.Category("UI")>
        <System.ComponentModel.Description("")>
        Public Property MainFormWindowState As NxStyleFormWindowState
            Get
                ' With no logged-in user (ID 0 or lower) no query runs and Maximized is returned.
                ' Maximized is also the fallback passed to ScalarInt32.
                If Session.Info.User.ID > 0 Then
                    Using c As New SQLCommand
                        c.CommandText = "SELECT set_WindowState from UZIVATELE with (nolock) where ID=" & Session.Info.User.ID
                        Return CType(c.ScalarInt32(NxStyleFormWindowState.Maximized), NxStyleFormWindowState)
                    End Using
                Else
                    Return NxStyleFormWindowState.Maximized
                End If
            End Get
            Set(value As NxStyleFormWindowState)
                ' The setter has no user check, so for an ID with no UZIVATELE row the UPDATE
                ' changes nothing.
                Using c As New SQLCommand
                    c.CommandText = "UPDATE UZIVATELE SET set_WindowState=" & CInt(value) & " where ID=" & Session.Info.User.ID
                    c.ExecuteNonQuery(2)
                End Using
            End Set
        End Property

        <System.ComponentModel.DisplayName("Vykreslování písma")>
        <System.ComponentModel.Category("UI")>
        <System.ComponentModel.Description("")>
        Public Property TextRendering As NxTextRenderingHints
            Get
                ' Defaults to SingleBitPerPixelGridFit (1), not SystemDefault (0).
                Return Me.GetValueInteger(979900002, NxTextRenderingHints.SingleBitPerPixelGridFit)
            End Get
            Set(value As NxTextRenderingHints)
                Me.SetValueInteger(979900002, value)
            End Set
        End Property

        ''' <summary>
        ''' Shared across all instances and held only in memory; it is never written to the settings
        ''' store.
        ''' </summary>
        Public Shared Property CKEditorServerFolder As String = ""
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <System.ComponentModel.DisplayName("Barva okraje okna")>
        <System.ComponentModel.Category("UI")>
        <System.ComponentModel.Description("")>
        Public Property FormBorderOption As NxStyleFormBorderOptions
            Get
                Return Me.GetValueInteger(979900003, NxStyleFormBorderOptions._default)
            End Get
            Set(value As NxStyleFormBorderOptions)
                Me.SetValueInteger(979900003, value)
            End Set
        End Property

        <System.ComponentModel.DisplayName("Zobrazovat stín okna")>
        <System.ComponentModel.Category("UI")>
        <System.ComponentModel.Description("Zapnuto zlepší odlišení otevřených oken pomocí stínu. Vypnuto zvýší rychlost otevírání oken.")>
        Public Property EnableDropShadow As Boolean
            Get
                Return Me.GetValueBoolean(979900001, True)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(979900001, value)
            End Set
        End Property

        <System.ComponentModel.DisplayName("Zobrazovat okna jako záložky")>
        <System.ComponentModel.Category("UI")>
        <System.ComponentModel.Description("")>
        Public Property OpenFormAsMDIChild As Boolean
            Get
                Using c As New SQLCommand
                    ' Queried directly rather than through GetValueBoolean; ScalarBoolean converts
                    ' the text stored in SET_VALUE.
                    c.CommandText = "SELECT SET_VALUE from GLOBAL_Setting_User with (nolock) where SET_ID=909920791 AND SET_IDUser=" & IDUser
                    Return c.ScalarBoolean
                End Using
            End Get
            Set(value As Boolean)
                Using c As New SQLCommand
                    ' Writes "1" or "0", but only as an update. If this user has no row for
                    ' 909920791, the write changes nothing and the getter keeps returning
                    ' ScalarBoolean's result for a missing row.
                    c.CommandText = "UPDATE GLOBAL_Setting_User SET SET_VALUE='" & (If(value, 1, 0)) & "' where SET_ID=909920791 AND SET_IDUser=" & IDUser
                    c.ExecuteNonQuery()
                End Using
            End Set
        End Property
    End Class

End Namespace
