Imports Ixleza.ERP.Culture
Namespace Notifier.Designer

    ''' <summary> Stavební prvek (rozbor textu, příklad [*] Milá {O.A. Firstname} {O.A Lastname}) </summary>
    Public Class MarkerConstructElement
        Implements IDisposable

#Region "Property"
        ''' <summary> ID prvku </summary>
        Public ReadOnly Property ID As ConstructElementIDs = -1

        ''' <summary> Typ vkládání pole </summary>
        Public ReadOnly Property MarkerInsertType As MarkerInsertTypes = MarkerInsertTypes.Directly

        ''' <summary> Prefix </summary>
        Public ReadOnly Property KeyPrefix As String = ""

        ''' <summary> Postfix </summary>
        Public ReadOnly Property KeyPostfix As String = ""

        ''' <summary> Klíč </summary>
        Public ReadOnly Property Key As String
            Get
                ' The key is rebuilt on every read, so after Dispose it no longer includes the
                ' prefix and postfix.
                Return MakeKey(Me.ID, Me.KeyPrefix, Me.KeyPostfix)
            End Get
        End Property
#End Region

#Region "Constructor"
        Public Sub New(ID As ConstructElementIDs, MarkerInsertType As MarkerInsertTypes, KeyPrefix As String, KeyPostfix As String)
            Me._ID = ID
            Me._MarkerInsertType = MarkerInsertType
            Me._KeyPrefix = KeyPrefix
            Me._KeyPostfix = KeyPostfix
        End Sub
#End Region

#Region "Public functions"
        Public Overrides Function ToString() As String
            Dim res As String = ""
            ' The translator may return Nothing, and that is turned into an empty string below.
            res = Translation.Translator.EnumItem(Me.ID)
            If res Is Nothing Then res = ""
            Return res
        End Function

        ''' <summary> Sestaví klíč z vlastností značky </summary>
        ''' <param name="ID">Identifikátor blokového prvku</param>
        ''' <param name="Prefix">Prefix</param>
        ''' <param name="Postfix">Postfix</param>
        ''' <returns></returns>
        Public Shared Function MakeKey(ID As ConstructElementIDs, Prefix As String, Postfix As String) As String
            ' The enum name goes in braces between the prefix and postfix. A value with no enum
            ' name prints as its number. For example, ID -1 with "a" and "b" gives "a{-1}b".
            Return Prefix & "{" & ID.ToString & "}" & Postfix
        End Function

#End Region

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                ' Clearing these strings changes Key to just "{ID}" from this point on.
                _KeyPrefix = String.Empty
                _KeyPostfix = String.Empty
            End If
            ' Set outside the guard, so repeated Dispose calls are no-ops.
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
        End Sub
#End Region

    End Class

End Namespace
