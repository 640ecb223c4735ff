' Contract to show the access-denied dialog for a given ID.
Namespace Users.Access
   
#Disable Warning  BC42105
    Public Interface IControler
#Enable Warning  BC42105
        Sub AccessDeniedDialog(ID As Integer)

    End Interface

End Namespace
