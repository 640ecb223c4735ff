' Styles an explorer bar as a flat, white, three-column panel by reapplying a fixed set of
' appearance, layout and hot-tracking settings in its Layout handler. The constructor installs a
' custom draw filter. Four shadowed properties are hidden from the designer. Two of them,
' UseOsThemes and UseAppStyling, ignore any assigned value and keep the base setting at False, so
' OS themes and application styling cannot override the look set in the Layout handler. The
' background color comes from IStyle.BackColorCaption, which ties this bar to the shared palette.
Imports Infragistics.Win.UltraWinExplorerBar

Public Class IExplorerBarWP
    Inherits IExplorerBar

    ''' <summary>
    ''' The base constructor has already run here, so writing straight to MyBase.DrawFilter replaces
    ''' whatever draw filter the base class set.
    ''' </summary>
    Public Sub New()
        MyBase.DrawFilter = New IExplorerBarWPDrawFilter
    End Sub

    ''' <summary>
    ''' Browsable, EditorBrowsable Never and Hidden serialization keep this property out of the
    ''' property grid, IntelliSense and designer-generated code. Because it shadows rather than
    ''' overrides, code holding an IExplorerBar reference still reaches the base property directly.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property Appearance() As Infragistics.Win.Appearance
        Get
            Return MyBase.Appearance
        End Get
        Set(ByVal value As Infragistics.Win.Appearance)
            MyBase.Appearance = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
     <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
     <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property UseOsThemes() As Infragistics.Win.DefaultableBoolean
        Get
            ' Always reports False regardless of the base value, and the setter discards its
            ' argument, so assigning True through this type has no effect.
            Return Infragistics.Win.DefaultableBoolean.False
        End Get
        Set(ByVal value As Infragistics.Win.DefaultableBoolean)
            MyBase.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
     <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
     <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property UseAppStyling() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
            MyBase.UseAppStyling = False
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property ViewStyle() As UltraExplorerBarViewStyle
        Get
            Return MyBase.ViewStyle
        End Get
        Set(ByVal value As UltraExplorerBarViewStyle)
            MyBase.ViewStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every Layout event, not just once, so any of these settings changed elsewhere at
    ''' runtime are reset the next time the control lays out.
    ''' </summary>
    Private Sub IExplorerBarWP_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.ExplorerBar
        ' These two assignments go through the shadowed properties, which write False to the base
        ' whatever value is passed.
        Me.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        Me.UseAppStyling = False
        Me.UseLargeGroupHeaderImages = Infragistics.Win.DefaultableBoolean.True
        Me.ColumnCount = 3
        Me.ColumnSpacing = 10
        GroupSettings.BorderStyleItemArea = Infragistics.Win.UIElementBorderStyle.Solid
        GroupSettings.HeaderButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        ' Resolves to IStyle.BaseBackColor, RGB 210, 210, 210, the same gray used for the large
        ' header border below.
        Appearance.BackColor = IStyle.BackColorCaption
        Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.None

        GroupSettings.AppearancesLarge.HeaderAppearance.BorderColor = Color.FromArgb(210, 210, 210)
        GroupSettings.AppearancesLarge.HeaderAppearance.BackColor = Color.White
        GroupSettings.AppearancesLarge.HeaderAppearance.FontData.SizeInPoints = 13
        GroupSettings.AppearancesLarge.HeaderAppearance.ForeColor = Color.DimGray

        GroupSettings.AppearancesLarge.ActiveHeaderAppearance.BackColor = Color.White

        GroupSettings.AppearancesSmall.Appearance.BorderColor = Color.FromArgb(210, 210, 210)
        GroupSettings.AppearancesSmall.Appearance.BackColor = Color.White
        ItemSettings.AppearancesSmall.Appearance.BackColor = Color.Transparent

        GroupSettings.AppearancesSmall.ItemAreaAppearance.BackColor = Color.White
        GroupSettings.AppearancesLarge.ItemAreaAppearance.BackColor = Color.White

        ImageSizeLarge = New Size(64, 64)
        Me.UseLargeGroupHeaderImages = Infragistics.Win.DefaultableBoolean.True
        ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2000
        ItemSettings.HotTracking = Infragistics.Win.DefaultableBoolean.False
        GroupSettings.HotTracking = Infragistics.Win.DefaultableBoolean.True

        GroupSettings.ItemAreaOuterMargins.Bottom = 10
        GroupSettings.ItemAreaOuterMargins.Left = 0
        GroupSettings.ItemAreaOuterMargins.Right = 0
    End Sub


End Class
