' Finds every public top-level enum in loaded assemblies whose names match a few fragments. Each
' constant that carries a Description attribute is sent to Translator.TranslateObject in the
' session language, under owner "ENUMERATIONS". CheckEnums is the only entry point and logs any
' failure.
Imports System.ComponentModel
Imports Ixleza.ERP.Errors

Namespace Culture.Translation
Public Class TextsController
    Implements IDisposable

    ''' <summary>
    ''' Accumulates over every CheckEnums call on this instance, since nothing resets it.
    ''' </summary>
    Private iCheckedItems As Integer = 0
    Public ReadOnly Property CheckedItems As Integer
        Get
            Return iCheckedItems
        End Get
    End Property

    Public Sub CheckEnums()

        Try
            ' The first exception stops the remaining enums and is only logged.
            For Each item In GetEnums()
                CheckEnum(item)
            Next

        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try


    End Sub

    Private Sub CheckEnum(ByVal T As Type)

        Try
            If T.IsEnum Then
                Dim values As Array = [Enum].GetValues(T)
                Dim names As New List(Of String)

                For Each val As Object In values
                    CheckEnumItem(CType(val, [Enum]))
                Next
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Sub CheckEnumItem(ByVal EnumConstant As [Enum])
        CheckEnumItem(EnumConstant, Session.Info.Language)
    End Sub

    Private Sub CheckEnumItem(ByVal EnumConstant As [Enum], ByVal Lang As ElvaLia.Culture.Languages)
        ' A combined flags value or an undefined value has no field with its ToString name, so it
        ' is skipped.
        Dim fi = EnumConstant.GetType().GetField(EnumConstant.ToString())

        If fi IsNot Nothing Then
            Dim attributes = CType(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
            If attributes.Length > 0 Then
                ' Counted even when the description is empty, so CheckedItems can exceed the
                ' number of texts sent.
                iCheckedItems += 1
                If attributes(0).Description.Length > 0 Then
                    ' The key is the enum type name plus the constant, such as "Colors.Red".
                    Translation.Translator.TranslateObject("ENUMERATIONS", fi.FieldType.Name.ToString() + "." + EnumConstant.ToString(), attributes(0).Description, Lang)
                End If
            End If
        End If
    End Sub

    Private Function GetEnums() As List(Of Type)
        Dim Result As New List(Of Type)

        Dim all As System.Reflection.Assembly() = AppDomain.CurrentDomain.GetAssemblies()
        For Each a In all
            Dim an = a.GetName()
            ' This is a case-insensitive substring test on the simple assembly name.
            If an.Name.ToLower().Contains("ixleza") Or an.Name.ToLower().Contains("core.ui.controls") Or an.Name.ToLower().Contains("core.interface") Then
                For Each T As Type In a.GetTypes()
                    ' Nested enums report IsPublic as False, so they are left out.
                    If T.IsEnum And T.IsPublic Then
                        Result.Add(T)
                    End If
                Next
            End If
        Next

        Return Result
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Pour détecter les appels redondants

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Nothing is released here. The flag only makes repeated calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
            End If
            Me.disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
End Namespace
