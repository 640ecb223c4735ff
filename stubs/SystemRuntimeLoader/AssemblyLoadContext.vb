' Stands in for System.Runtime.Loader.AssemblyLoadContext of .NET Core, with only what
' Microsoft.Data.SqlClient (unix netstandard2.0 build) calls: Default, the Resolving handlers and
' LoadFromAssemblyPath, GetLoadContext and Unloading, done with the AppDomain's own loading. The
' AppDomain is the one context, so every assembly belongs to Default, which unloads at process exit.
Imports System.Reflection

Namespace System.Runtime.Loader
    Public Class AssemblyLoadContext
        Public Shared ReadOnly Property [Default] As New AssemblyLoadContext

        Private ReadOnly Handlers As New Dictionary(Of Func(Of AssemblyLoadContext, AssemblyName, Assembly), ResolveEventHandler)

        ''' <summary>
        ''' The Resolving event: a handler is asked for an assembly the AppDomain cannot find.
        ''' </summary>
        Public Sub add_Resolving(Handler As Func(Of AssemblyLoadContext, AssemblyName, Assembly))
            Dim r As ResolveEventHandler = Function(sender, e) Handler(Me, New AssemblyName(e.Name))
            SyncLock Handlers
                Handlers(Handler) = r
            End SyncLock
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, r
        End Sub
        Public Sub remove_Resolving(Handler As Func(Of AssemblyLoadContext, AssemblyName, Assembly))
            Dim r As ResolveEventHandler = Nothing
            SyncLock Handlers
                If Not Handlers.TryGetValue(Handler, r) Then Return
                Handlers.Remove(Handler)
            End SyncLock
            RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, r
        End Sub

        Public Shared Function GetLoadContext(Assembly As Assembly) As AssemblyLoadContext
            Return [Default]
        End Function

        ''' <summary>
        ''' The Unloading event: a handler runs when the process exits.
        ''' </summary>
        Public Sub add_Unloading(Handler As Action(Of AssemblyLoadContext))
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub(sender, e) Handler(Me)
        End Sub

        Public Function LoadFromAssemblyPath(AssemblyPath As String) As Assembly
            Return Assembly.LoadFrom(AssemblyPath)
        End Function
    End Class
End Namespace
