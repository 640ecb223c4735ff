''' <summary>
''' Lets callers load or create a resource through shared methods. Each call builds a fresh instance
''' of T by reflection and forwards to that instance's LoadInternal or CreateInternal override. This
''' form fixes the UI type to Object.
''' </summary>
Public MustInherit Class ResourceBase(Of T, TCreateParams, TCreateResult, TLoadParams)
    Inherits ResourceBase(Of T, Object, TCreateParams, TCreateResult, TLoadParams)
End Class

Public MustInherit Class ResourceBase(Of T, UI, TCreateParams, TCreateResult, TLoadParams)
    Inherits UIBase(Of UI)

    Public Shared Function Load(ID As Integer, p As TLoadParams) As T
        ' T needs a public parameterless constructor and must inherit this class, or the call
        ' throws.
        Return CType(Activator.CreateInstance(GetType(T)), ResourceBase(Of T, UI, TCreateParams, TCreateResult, TLoadParams)).LoadInternal(ID, p)
    End Function

    Protected MustOverride Function LoadInternal(ID As Integer, p As TLoadParams) As T

    Public Shared Function Create(p As TCreateParams) As TCreateResult
        Return CType(Activator.CreateInstance(GetType(T)), ResourceBase(Of T, UI, TCreateParams, TCreateResult, TLoadParams)).CreateInternal(p)
    End Function

    Protected MustOverride Function CreateInternal(p As TCreateParams) As TCreateResult
End Class
