' Form callbacks: ChildClose may reassign f by reference, and ParentFormClosing can veto by
' setting Cancel.
Imports Ixleza.ERP.Forms

Public Interface IFormControlInterface
  Sub ChildClose (ByRef f As IForm, r As DialogResult, RelationKey As String)
  Sub ParentFormClosing (f As IForm, ByRef Cancel As Boolean)
End Interface
