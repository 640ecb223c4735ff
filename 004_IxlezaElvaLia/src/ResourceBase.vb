Public MustInherit Class ResourceBase(Of T, TCreateParams, TCreateResult, TLoadParams)
    Inherits ResourceBase(Of T, Object, TCreateParams, TCreateResult, TLoadParams)
End Class

Public MustInherit Class ResourceBase(Of T, UI, TCreateParams, TCreateResult, TLoadParams)
    Inherits UIBase(Of UI)

    Public Shared Function Load(ID As Integer, p As TLoadParams) As T
        Dim x As Object = Activator.CreateInstance(GetType(T))
        Return CType(x, ResourceBase(Of T, UI, TCreateParams, TCreateResult, TLoadParams)).LoadInternal(ID, p)
    End Function

    Protected MustOverride Function LoadInternal(ID As Integer, p As TLoadParams) As T

    Public Shared Function Create(p As TCreateParams) As TCreateResult
        Dim x As Object = Activator.CreateInstance(GetType(T))
        Return CType(x, ResourceBase(Of T, UI, TCreateParams, TCreateResult, TLoadParams)).CreateInternal(p)
    End Function

    Protected MustOverride Function CreateInternal(p As TCreateParams) As TCreateResult
End Class
