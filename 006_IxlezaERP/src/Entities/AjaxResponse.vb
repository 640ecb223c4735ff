' Result objects for AJAX handlers that carry a validity flag with success or error text, and
' optionally HTML, a new URL or link arrays. Each constructor overload chooses which of these it
' fills.
Namespace Entities
<Serializable()> _
Public Class AjaxResponse
  ''' <summary>
  ''' With no arguments the response counts as invalid and carries no text.
  ''' </summary>
  Public Sub New()
    Me.IsValid = False
  End Sub
  Public Sub New(ByVal successText As String)
    Me.IsValid = True
    Me.SuccessText = successText
  End Sub
  ''' <summary>
  ''' The flag is taken as given, so a caller may pass True with error text; New AjaxResponse(False,
  ''' "x") reaches this overload, while New AjaxResponse("a", "b") reaches the success-with-HTML
  ''' overload below.
  ''' </summary>
  Public Sub New(ByVal isValid As Boolean, ByVal errorText As String)
    Me.IsValid = isValid
    Me.ErrorText = errorText
  End Sub
  Public Sub New(ByVal successText As String, ByVal htmlContent As String)
    Me.IsValid = True
    Me.SuccessText = successText
    Me.HTMLContent = htmlContent
  End Sub

  Public Property IsValid As Boolean
  Public Property ErrorText As String
  Public Property SuccessText As String
  Public Property HTMLContent As String
  Public Property NewUrl As String
End Class


''' <summary>
''' Success fills SuccessText and NewUrl; the Boolean overload fills only the flag and ErrorText.
''' </summary>
Public Class RemoveLicensePlateResponse
  Public Sub New(ByVal successText As String, ByVal newUrl As String)
    Me.IsValid = True
    Me.SuccessText = successText
    Me.NewUrl = newUrl
  End Sub
  Public Sub New(ByVal isValid As Boolean, ByVal errorText As String)
    Me.IsValid = isValid
    Me.ErrorText = errorText
  End Sub

  Public Property IsValid As Boolean
  Public Property ErrorText As String
  Public Property SuccessText As String
  Public Property NewUrl As String
End Class


<Serializable>
Public Class AddToBasketResponse
  Public Sub New(ByVal successText As String)
    Me.IsValid = True
    Me.SuccessText = successText
  End Sub
  Public Sub New(ByVal isValid As Boolean, ByVal errorText As String)
    Me.IsValid = isValid
    Me.ErrorText = errorText
  End Sub
  ''' <summary>
  ''' This lets a failure still return HTML content, with the flag set by the caller.
  ''' </summary>
  Public Sub New(ByVal isValid As Boolean, ByVal errorText As String, ByVal htmlContent As String)
    Me.IsValid = isValid
    Me.ErrorText = errorText
    Me.HTMLContent = htmlContent
  End Sub
  Public Sub New(ByVal successText As String, ByVal htmlContent As String)
    Me.IsValid = True
    Me.SuccessText = successText
    Me.HTMLContent = htmlContent
  End Sub
  ''' <summary>
  ''' The arrays are stored as references to the caller's arrays, not copies.
  ''' </summary>
  Public Sub New(ByVal successText As String, ByVal htmlContent As String, link() As String, linkText() As String)
    Me.IsValid = True
    Me.SuccessText = successText
    Me.HTMLContent = htmlContent
    Me.Link = link
    Me.LinkText = linkText
  End Sub

  Public Property IsValid As Boolean
  Public Property ErrorText As String
  Public Property SuccessText As String
  Public Property Link As String()
  Public Property LinkText As String()
  Public Property HTMLContent As String
End Class
End Namespace
