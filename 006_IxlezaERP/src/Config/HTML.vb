Option Explicit On

Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture

Namespace Config
    ''' <summary>
    ''' Třída pro správu HTML souboru, používá se jako kontejner zastřešující různé překlady
    ''' </summary>
    ''' <remarks>Tato třída udržuje reference na záznamy v DB</remarks>
    Public Class HTMLPage

        ''' <summary>
        ''' Uložení ID HTML stránky
        ''' </summary>
        ''' <remarks>Pomáhá při synchornizaci a vlastním načítání původní HTML stránky zpět</remarks>
        Public Property ID As Long = -1

        ''' <summary>
        ''' Seznam všech instancí HTML
        ''' </summary>
        Public ReadOnly Property Items As New System.Collections.Generic.List(Of HTMLPageItem)

        ''' <summary>
        ''' The parameter has the same name as the property, so Me is needed to assign the property.
        ''' </summary>
        Public Sub New(ByVal ID As Long)
            Me.ID = ID
        End Sub
    End Class

    ''' <summary>
    ''' Instance uloženého HTML
    ''' </summary>
    Public Class HTMLPageItem : Implements IDisposable

        ''' <summary>
        ''' Odkaz na rodičovský element
        ''' </summary>
        Public ReadOnly Property Owner As HTMLPage = Nothing

        ''' <summary>
        ''' Jazok
        ''' </summary>
        Public Property Lang As Languages = Languages._NA

        ''' <summary>
        ''' Datum uložení
        ''' </summary>
        Public ReadOnly Property DateInsert As Date = Date.MinValue

        ''' <summary>
        ''' Obsah HTML
        ''' </summary>
        Public Property Content As String = ""

        ''' <summary>
        ''' Indikace, že HTML je zděděné
        ''' </summary>
        Public Property Inherited As Boolean = False

        ''' <summary>
        ''' Konstruktor pro nový HTMLPageItem
        ''' </summary>
        Public Sub New(ByVal Owner As HTMLPage, ByVal Lang As Languages, ByVal DateInsert As Date, ByVal Content As String, ByVal Inherited As Boolean)
            ' Owner and DateInsert are read-only, so their backing fields are written here. The
            ' item does not add itself to Owner.Items; the caller does that.
            _Owner = Owner
            Me.Lang = Lang
            _DateInsert = DateInsert
            Me.Content = Content
            Me.Inherited = Inherited
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' A second Dispose does nothing. Only Content is cleared; Owner, Lang, DateInsert and
            ' Inherited keep their values.
            If Not Me.disposedValue Then
                If disposing Then
                End If

                Content = ""
            End If
            Me.disposedValue = True
        End Sub

        ' Tento kód přidal Visual Basic, aby bylo možné objekt tohoto typu správně likvidovat.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Nemeňte tento kód. Vložte kód vyčištění do metody Dispose(disposing As Boolean).
            Dispose(True)
        End Sub

#End Region

    End Class

End Namespace
