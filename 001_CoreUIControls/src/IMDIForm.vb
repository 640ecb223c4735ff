Imports System.ComponentModel

''' <summary>
''' Main window of an Ixleza program: an MDI container whose children are the program's windows.
''' Its sections (caption bar, main control panel, ...) are controls docked on it; the form finds
''' them among its Controls, so a section that is missing is simply Nothing.
''' </summary>
Public Class IMDIForm
  Inherits Form

  Public Sub New()
    MyBase.New()
    Me.IsMdiContainer = True
    Me.KeyPreview = True
    Me.StartPosition = FormStartPosition.CenterScreen
    Me.Size = New Size(1024, 700)
  End Sub

  Protected Overrides Sub OnShown(e As EventArgs)
    If Not DesignMode Then LicenceValidation.ValidateLicences(Me)
    MyBase.OnShown(e)
  End Sub

  ''' <summary>First control of type T docked directly on the form, or Nothing.</summary>
  Protected Function FindSection(Of T As Class)() As T
    For Each c As Control In Me.Controls
      Dim s = TryCast(c, T)
      If s IsNot Nothing Then Return s
    Next
    Return Nothing
  End Function

  ''' <summary>The caption bar docked on the form, or Nothing.</summary>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public ReadOnly Property CaptionBar As IMDIFormCaption_Blue
    Get
      Return FindSection(Of IMDIFormCaption_Blue)()
    End Get
  End Property

End Class
