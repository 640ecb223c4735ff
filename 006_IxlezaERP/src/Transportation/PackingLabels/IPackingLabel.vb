' Opens a packing label by its ID and returns an Integer; also shows information or exclamation
' messages.
Namespace Transportation.PackingLabels
    Public Interface IPackingLabel
        Function Open(PackingLabelID As Integer) As Integer
        Sub MsgBoxInformation(Text As String)
        Sub MsgBoxExclamation(Text As String)
    End Interface
End Namespace
