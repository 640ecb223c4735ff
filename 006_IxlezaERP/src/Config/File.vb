Option Explicit On
Imports System.IO
Imports System.Runtime.Serialization
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture

Namespace Config
#Region "Spravce souboru"

    ''' <summary>
    ''' Třída pro správu souborů, používá se jako kontejner zastřešující různé překlady
    ''' </summary>
    ''' <remarks>Tato třída udržuje reference na záznamy v DB</remarks>
    <Serializable> _
    Public Class File

        ''' <summary>
        ''' Uložení ID souboru
        ''' </summary>
        ''' <remarks>Pomáhá při synchornizaci a vlastním načítání původního souboru zpět</remarks>
        Public Property ID As Integer = -1

        ''' <summary>
        ''' Seznam všech instancí souboru
        ''' </summary>
        Public ReadOnly Property FileItems As New List(Of FileItem)

        Sub New(ByVal ID As Integer)
            MyBase.New()

            ' The parameter has the same name as the property, so Me is needed to assign the
            ' property.
            Me.ID = ID
        End Sub
    End Class

    ''' <summary>
    ''' Instance uloženého souboru
    ''' </summary>
    <Serializable> _
    Public Class FileItem : Implements IDisposable

        ''' <summary>
        ''' Zálohování odkazu na vlastníka
        ''' </summary>
        <NonSerialized> _
        Private ownerBck As File = Nothing

        ''' <summary>
        ''' Odkaz na rodičovský element
        ''' </summary>
        Public Property Owner As File = Nothing

        ''' <summary>
        ''' Jazok
        ''' </summary>
        Public Property Lang As Languages = Languages._NA

        ''' <summary>
        ''' Datum uložení souboru
        ''' </summary>
        Public ReadOnly Property DateInsert As Date = Date.MinValue

        ''' <summary>
        ''' Jméno souboru
        ''' </summary>
        Public ReadOnly Property FileName As String = ""

        ''' <summary>
        ''' Přípona soubory
        ''' </summary>
        Public ReadOnly Property FileExt As String = ""

        ''' <summary>
        ''' Velikost origo souboru
        ''' </summary>
        Public ReadOnly Property FileSize As Long = 0

        ''' <summary>
        ''' Informace o souboru
        ''' </summary>
        Public Property FileDesc As String = ""

        ''' <summary>
        ''' Obsah souboru
        ''' </summary>
        ''' <remarks>Bajty souboru</remarks>
        Public Property File As Byte() = Nothing

        ''' <summary>
        ''' Indikace, že soubor je zděděný
        ''' </summary>
        Public Property Inherited As Boolean = False

        ''' <summary>
        ''' Konstruktor pro nový FileItem
        ''' </summary>
        Public Sub New(ByVal Owner As File, ByVal Lang As Languages, ByVal File As String)
            MyBase.New()

            ' The item does not add itself to Owner.FileItems; the caller does that.
            Me.Owner = Owner
            Me.Lang = Lang
            ' f.Name keeps the extension and f.Extension includes the dot: "report.pdf" gives
            ' "report.pdf" and ".pdf".
            Dim f As New FileInfo(File)

            Me._DateInsert = Date.Now
            Me._FileName = f.Name
            Me._FileExt = f.Extension
            ' FileInfo.Length throws FileNotFoundException for a missing path, so the constructor
            ' fails before any reading.
            Me._FileSize = f.Length
            Me.FileDesc = ""
            Me.Inherited = False

            'nataháme obsah souboru
            Dim fl As Stream = New FileStream(File, FileMode.Open, FileAccess.Read)
            Try
                Dim br As New BinaryReader(fl)
                ' CInt limits the file to Integer.MaxValue bytes (about 2 GB); a larger file throws
                ' OverflowException.
                Me.File = br.ReadBytes(CInt(fl.Length))
                br.Close()
            Finally
                fl.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Konstruktor pro zpětné načtení uloženého souboru
        ''' </summary>
        Public Sub New(ByVal Owner As File, ByVal Lang As Languages, ByVal DateInsert As Date, ByVal FileName As String, ByVal FileExt As String, ByVal FileSize As Long, ByVal FileDesc As String, ByVal File As Byte(), ByVal Inherited As Boolean)
            'nastavení owner élementu
            Me.Owner = Owner

            'kontejner se porgersivním jazykem
            Me.Lang = Lang

            'datum vložení
            Me._DateInsert = DateInsert

            'jméno souboru bez vlastní přípony
            Me._FileName = FileName

            'přípona
            Me._FileExt = FileExt

            'velikost originálního souboru
            Me._FileSize = FileSize

            'popis souboru
            Me.FileDesc = FileDesc

            'samotná byte data obsahu souboru
            Me.File = File

            'příznaky k nastavení
            Me.Inherited = Inherited
        End Sub

#Region "Persistace"
        ''' <summary>
        ''' Uloží obsahový soubor na disk
        ''' </summary>
        Public Function SaveToDisk(ByVal FileName As String) As String
            Try
                ' FileMode.Create overwrites an existing file. On success the path is returned; on
                ' any failure the error is logged and "" is returned, including after Dispose has
                ' cleared File.
                Dim F As New FileStream(FileName, FileMode.Create)
                Try
                    F.Write(Me.File, 0, Me.File.Length)
                Finally
                    F.Close()
                End Try
                Return FileName
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return ""
            End Try

        End Function

        ''' <summary>
        ''' Při serilizaci uloží owner element
        ''' </summary>
        <OnSerializing()> _
        Friend Sub OnSerializingMethod(ByVal context As StreamingContext)
            'ukládám máteřský element
            ownerBck = Owner
            ' Owner is held in ownerBck while the object is serialized and is restored afterwards,
            ' so the live object keeps its owner.
            Owner = Nothing
        End Sub

        ''' <summary>
        ''' Po serilizaci obnoví vlastníka
        ''' </summary>
        <OnSerialized()> _
        Friend Sub OnSerializedMethod(ByVal context As StreamingContext)
            'obnovuji zpátky
            Owner = ownerBck

            ' Clearing the backup leaves Owner as the only reference to the parent between
            ' serializations.
            ownerBck = Nothing
        End Sub

#End Region

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' A second Dispose does nothing. Only the byte content is released; the metadata
            ' properties keep their values.
            If Not Me.disposedValue Then
                If disposing Then
                End If

                File = Nothing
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

#End Region

End Namespace
