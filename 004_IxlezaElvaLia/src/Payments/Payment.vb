Namespace Payments
    ''' <summary>
    ''' Base of a payment: a resource that subclasses create through CreateInternal and that its
    ''' injected UI opens. Loading is not part of it.
    ''' </summary>
    Public MustInherit Class Payment(Of T, UI, TCreateParams, TCreateResult, TLoadParams)
        Inherits UIBase(Of UI)

        Public Shared Function Create(p As TCreateParams) As TCreateResult
            Return DirectCast(Activator.CreateInstance(GetType(T)), Payment(Of T, UI, TCreateParams, TCreateResult, TLoadParams)).CreateInternal(p)
        End Function

        Protected MustOverride Function CreateInternal(p As TCreateParams) As TCreateResult
    End Class
End Namespace
