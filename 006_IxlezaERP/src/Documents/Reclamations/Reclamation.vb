' Holds one reclamation record in memory; callers edit its properties, and it writes them back to
' the REKLAMACE table and a companion REKLAMACE_CustomInfo row. The constructor takes a row ID,
' treats a non-positive ID as a new record, runs SQLLoad and then clears the edited flag. Almost
' every setter marks the object as edited, and a few also derive further fields, such as
' IDDocumentItem filling in the document, warehouse item and product. Setting CSI gives a new
' record a provisional complaint number, which SQLStore swaps for a final number before it creates
' any missing rows and updates both tables through one command object. Validate inspects the
' current values and reports gaps as flags on a ReclamationValidationErrors result, without
' touching the database.
Imports Ixleza.ERP.Documents.Invoices.Issued
Imports Ixleza.ERP.Catalogs.Business
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Catalogs.Serials
Imports Ixleza.ERP.Products
Imports Ixleza.ERP.Warehouses
Imports Ixleza.ERP.Errors

Namespace Documents.Reclamations
Partial Public Class Reclamation
  Implements iReclamation

  ''' <summary>
  ''' Only an ID greater than zero marks an existing record: New(15) gives IsNew False, while New(0)
  ''' or New(-1) gives IsNew True. _Edited is reset after SQLLoad, so a freshly constructed object
  ''' reports no edits whatever the load step assigned.
  ''' </summary>
  Public Sub New(ByVal ID As Integer)
    _ID = ID
    _IsNew = If(ID > 0, False, True)
    SQLLoad()
    _Edited = False
  End Sub

  ''' <summary>
  ''' Session used by the parameterless SQLStore overload; it stays Nothing until the CSI property
  ''' is assigned.
  ''' </summary>
  Private Property _CSI As Session = Nothing

  ''' <summary>
  ''' For a new record, assigning a session immediately reserves a provisional number from the
  ''' series, so a new record has an empty ComplaintNumber until CSI is set. For an existing record
  ''' the setter leaves the number untouched, and in both cases the assignment counts as an edit.
  ''' </summary>
  Public Property CSI As Session Implements iReclamation.CSI
    Set(value As Session)
      _CSI = value
      If _IsNew Then _ComplaintNumber = Series.GetTemp(value, SeriesDocuments.Reklamace_Odberatel).Number
      _Edited = True
    End Set
    Get
      Return _CSI
    End Get
  End Property

  ''' <summary>
  ''' Row ID in REKLAMACE. It stays negative until SQLStore adds a row, and every later store
  ''' updates that same row.
  ''' </summary>
  Private Property _ID As Integer = -1

  Public ReadOnly Property ID As Integer Implements iReclamation.ID
    Get
      Return _ID
    End Get
  End Property

  Private Property _GUID As Object = Nothing

  Public ReadOnly Property GUID As Object
    Get
      Return _GUID
    End Get
  End Property

  ''' <summary>
  ''' Stays True until SQLStore finishes both updates. While it is True, the CSI setter and SQLStore
  ''' draw numbers from the series.
  ''' </summary>
  Private Property _IsNew As Boolean

  Public ReadOnly Property IsNew As Boolean Implements iReclamation.IsNew
    Get
      Return _IsNew
    End Get
  End Property

  Private Property _Loaded As Boolean Implements iReclamation.Loaded

  ''' <summary>
  ''' Set by CSI and by almost every setter, and cleared only in the constructor, so it reports
  ''' whether anything changed since the object was built; SQLStore does not reset it.
  ''' </summary>
  Private Property _Edited As Boolean = False

  Public ReadOnly Property Edited As Boolean Implements iReclamation.Edited
    Get
      Return _Edited
    End Get
  End Property

  ''' <summary>
  ''' ID of the companion REKLAMACE_CustomInfo row; while it is negative, SQLStore adds a new row
  ''' and keeps its ID here before writing the custom fields.
  ''' </summary>
  Private Property _IDCustomInfo As Integer = -1

#Region "Properties"

  ''' <summary>
  ''' Has no public setter: the CSI setter fills it provisionally for new records, and SQLStore
  ''' replaces it with the final series number.
  ''' </summary>
  Private _ComplaintNumber As String = ""

  Public ReadOnly Property ComplaintNumber As String
    Get
      Return _ComplaintNumber
    End Get
  End Property

  ''' <summary>
  ''' Fixed at 2 and written to ID_Typ on every store; no member of this class changes it.
  ''' </summary>
  Private _IDType As Integer = 2

  Public ReadOnly Property IDType As Integer
    Get
      Return _IDType
    End Get
  End Property

  Private _IDPartner As Integer = -1

  ''' <summary>
  ''' Written to the ID_Kontakt column by SQLStore.
  ''' </summary>
  Public Property IDPartner As Integer
    Get
      Return _IDPartner
    End Get
    Set(value As Integer)
      _IDPartner = value
      _Edited = True
    End Set
  End Property

  Private _IDProduct As Integer = -1

  Public Property IDProduct As Integer
    Get
      Return _IDProduct
    End Get
    Set(value As Integer)
      _IDProduct = value
      _Edited = True
    End Set
  End Property

  ''' <summary>
  ''' Looked up from the product catalog on every read, so it always follows the current IDProduct,
  ''' and SQLStore writes whatever it returns at store time to ID_Skupina.
  ''' </summary>
  Public ReadOnly Property IDGroup As Integer
    Get
      Return CatalogItemProduct.IDCatalogItem(_IDProduct)
    End Get
  End Property

  Public ReadOnly Property ProductCode As String
    Get
      Return CatalogItemBase.Code(_IDProduct)
    End Get
  End Property

  ''' <summary>
  ''' Chains two catalog lookups: first the group ID of the current product, then that group's code,
  ''' so it changes whenever IDProduct does.
  ''' </summary>
  Public ReadOnly Property GroupCode As String
    Get
      Return CatalogItemBase.Code(CatalogItemProduct.IDCatalogItem(_IDProduct))
    End Get
  End Property

  Private _IDDocumentItem As Integer = -1

  Public Property IDDocumentItem As Integer
    Get
      Return _IDDocumentItem
    End Get
    Set(value As Integer)
      ' Setting the invoice item also overwrites IDDocument, IDWarehouseItem and IDProduct with
      ' values read for that item, replacing any product set earlier; to keep a different product,
      ' set IDProduct after this property.
      _IDDocumentItem = value
      _IDDocument = Ixleza.ERP.Documents.Invoices.InvoiceItem.IDDocument(value)
      _IDWarehouseItem = InvoiceItem.IDSkladKarta(value)
      _IDProduct = InvoiceItem.IDCatalogItemProduct(value)
      _Edited = True
    End Set
  End Property

  Private _IDDocument As Integer = -1

  ''' <summary>
  ''' Setting this directly does not touch IDDocumentItem, so the two can disagree if set
  ''' separately.
  ''' </summary>
  Public Property IDDocument As Integer
    Get
      Return _IDDocument
    End Get
    Set(value As Integer)
      _IDDocument = value
      _Edited = True
    End Set
  End Property

  Private _IDWarehouseItem As Integer = -1

  Public Property IDWarehouseItem As Integer
    Get
      Return _IDWarehouseItem
    End Get
    Set(value As Integer)
      _IDWarehouseItem = value
      _Edited = True
    End Set
  End Property

  Private _IDWarehouseDocument As Integer = -1

  Public Property IDWarehouseDocument As Integer
    Get
      Return _IDWarehouseDocument
    End Get
    Set(value As Integer)
      _IDWarehouseDocument = value
      _Edited = True
    End Set
  End Property

  Private _IDBranch As Integer = -1

  Public Property IDBranch As Integer
    Get
      Return _IDBranch
    End Get
    Set(value As Integer)
      _IDBranch = value
      _Edited = True
    End Set
  End Property

  ''' <summary>
  ''' Resolved from IDBranch on every read rather than cached, so it always reflects the current
  ''' branch ID.
  ''' </summary>
  Public ReadOnly Property Branch As String
    Get
      Return Ixleza.ERP.Company.Branch.Nazev(_IDBranch, True)
    End Get
  End Property

  Private _IDUser As Integer = -1

  Public Property IDUser As Integer
    Get
      Return _IDUser
    End Get
    Set(value As Integer)
      _IDUser = value
      _Edited = True
    End Set
  End Property

  Public ReadOnly Property User As String
    Get
      Return Ixleza.ERP.Users.User.Name(_IDUser, "")
    End Get
  End Property

  ''' <summary>
  ''' Nullable; a date left as Nothing is passed as it is to DT_Prijeti on store.
  ''' </summary>
  Private _DateAcception As Date? = Nothing

  Public Property DateAcception As Date?
    Get
      Return _DateAcception
    End Get
    Set(value As Date?)
      _DateAcception = value
      _Edited = True
    End Set
  End Property

  Private _IDDefectDescription As Integer = -1

  Public Property IDDefectDescription As Integer
    Get
      Return _IDDefectDescription
    End Get
    Set(value As Integer)
      _IDDefectDescription = value
      _Edited = True
    End Set
  End Property

  Private _DefectDescription As String = ""

  ''' <summary>
  ''' SQLStore passes this with a size of 250 to the PopisZavady parameter.
  ''' </summary>
  Public Property DefectDescription As String
    Get
      Return _DefectDescription
    End Get
    Set(value As String)
      _DefectDescription = value
      _Edited = True
    End Set
  End Property

  Private _IDReasonForNotAcceptingCustomer As Integer = -1

  Public Property IDReasonForNotAcceptingCustomer As Integer
    Get
      Return _IDReasonForNotAcceptingCustomer
    End Get
    Set(value As Integer)
      _IDReasonForNotAcceptingCustomer = value
      _Edited = True
    End Set
  End Property

  Private _IDReasonForGoodWillRepair As Integer = -1

  Public Property IDReasonForGoodWillRepair As Integer
    Get
      Return _IDReasonForGoodWillRepair
    End Get
    Set(value As Integer)
      _IDReasonForGoodWillRepair = value
      _Edited = True
    End Set
  End Property

  Private _Description As String = ""

  ''' <summary>
  ''' SQLStore passes this with a size of 500 to the Poznamka parameter.
  ''' </summary>
  Public Property Description As String
    Get
      Return _Description
    End Get
    Set(value As String)
      _Description = value
      _Edited = True
    End Set
  End Property

#Region "Customer"

  ''' <summary>
  ''' The customer-side dates and flags are independent: setting one never changes the other, and
  ''' Validate checks only IsAssessedCustomer together with IDAssessmentCustomer.
  ''' </summary>
  Private _DateAssessmentCustomer As Date? = Nothing

  Public Property DateAssessmentCustomer As Date?
    Get
      Return _DateAssessmentCustomer
    End Get
    Set(value As Date?)
      _DateAssessmentCustomer = value
      _Edited = True
    End Set
  End Property

  Private _IsAssessedCustomer As Boolean = False

  Public Property IsAssessedCustomer As Boolean
    Get
      Return _IsAssessedCustomer
    End Get
    Set(value As Boolean)
      _IsAssessedCustomer = value
      _Edited = True
    End Set
  End Property

  ''' <summary>
  ''' Starts at _NA; once IsAssessedCustomer is True, Validate treats _NA, or any value outside the
  ''' four listed assessments, as not selected.
  ''' </summary>
  Private _IDAssessmentCustomer As AssessmentCustomer = AssessmentCustomer._NA

  Public Property IDAssessmentCustomer As AssessmentCustomer
    Get
      Return _IDAssessmentCustomer
    End Get
    Set(value As AssessmentCustomer)
      _IDAssessmentCustomer = value
      _Edited = True
    End Set
  End Property

  ''' <summary>
  ''' Stored exactly as set in Kulance_Spoluucast as a Float; this class applies no range to it.
  ''' </summary>
  Private _GoodWillRepairPercent As Double = 0

  Public Property GoodWillRepairPercent As Double
    Get
      Return _GoodWillRepairPercent
    End Get
    Set(value As Double)
      _GoodWillRepairPercent = value
      _Edited = True
    End Set
  End Property

  Private _IsInStock As Boolean = False

  Public Property IsInStock As Boolean
    Get
      Return _IsInStock
    End Get
    Set(value As Boolean)
      _IsInStock = value
      _Edited = True
    End Set
  End Property

  Private _OEMNumber As String = ""

  ''' <summary>
  ''' SQLStore passes this with a size of 25 to CISLO_Oem; SerialNumber and TransportNumber below
  ''' use sizes 40 and 30.
  ''' </summary>
  Public Property OEMNumber As String
    Get
      Return _OEMNumber
    End Get
    Set(value As String)
      _OEMNumber = value
      _Edited = True
    End Set
  End Property

  Private _SerialNumber As String = ""

  Public Property SerialNumber As String
    Get
      Return _SerialNumber
    End Get
    Set(value As String)
      _SerialNumber = value
      _Edited = True
    End Set
  End Property

  Private _TransportNumber As String = ""

  Public Property TransportNumber As String
    Get
      Return _TransportNumber
    End Get
    Set(value As String)
      _TransportNumber = value
      _Edited = True
    End Set
  End Property

  ''' <summary>
  ''' Initialised by converting -1 to the enumeration rather than to a named member; SQLStore writes
  ''' it to ID_Reseni as an Int.
  ''' </summary>
  Private _IDSolution As AssessmentCustomerConclusion = -1

  Public Property IDSolution As AssessmentCustomerConclusion
    Get
      Return _IDSolution
    End Get
    Set(value As AssessmentCustomerConclusion)
      _IDSolution = value
      _Edited = True
    End Set
  End Property

  Private _IDCreditNoteCustomer As Integer = -1

  ''' <summary>
  ''' Written to the RS_Dobropis_ID column; its supplier counterpart goes to DOD_IDDobropis.
  ''' </summary>
  Public Property IDCreditNoteCustomer As Integer
    Get
      Return _IDCreditNoteCustomer
    End Get
    Set(value As Integer)
      _IDCreditNoteCustomer = value
      _Edited = True
    End Set
  End Property

  Private _DateSolvedCustomer As Date? = Nothing

  Public Property DateSolvedCustomer As Date?
    Get
      Return _DateSolvedCustomer
    End Get
    Set(value As Date?)
      _DateSolvedCustomer = value
      _Edited = True
    End Set
  End Property

  Private _IsSolvedCustomer As Boolean = False

  Public Property IsSolvedCustomer As Boolean
    Get
      Return _IsSolvedCustomer
    End Get
    Set(value As Boolean)
      _IsSolvedCustomer = value
      _Edited = True
    End Set
  End Property

#End Region

#Region "Supplier"

  ''' <summary>
  ''' Each supplier step pairs a Boolean flag with its own date. SQLStore writes every flag as 1 or
  ''' 0 and the date separately, and setting one member of a pair leaves the other as it was.
  ''' </summary>
  Private _IsListSentSupplier As Boolean = False

  Public Property IsListSentSupplier As Boolean
    Get
      Return _IsListSentSupplier
    End Get
    Set(value As Boolean)
      _IsListSentSupplier = value
      _Edited = True
    End Set
  End Property

  Private _DateListSentSupplier As Date? = Nothing

  Public Property DateListSentSupplier As Date?
    Get
      Return _DateListSentSupplier
    End Get
    Set(value As Date?)
      _DateListSentSupplier = value
      _Edited = True
    End Set
  End Property

  Private _IDWayListSentSupplier As Integer = -1

  ''' <summary>
  ''' Written to DOD_OdeslaniSoupisuIDZpusob, one of the last two columns in the main UPDATE.
  ''' </summary>
  Public Property IDWayListSentSupplier As Integer
    Get
      Return _IDWayListSentSupplier
    End Get
    Set(value As Integer)
      _IDWayListSentSupplier = value
      _Edited = True
    End Set
  End Property

  Private _IsGoodsSentSupplier As Boolean = False

  Public Property IsGoodsSentSupplier As Boolean
    Get
      Return _IsGoodsSentSupplier
    End Get
    Set(value As Boolean)
      _IsGoodsSentSupplier = value
      _Edited = True
    End Set
  End Property

  Private _DateGoodsSentSupplier As Date? = Nothing

  Public Property DateGoodsSentSupplier As Date?
    Get
      Return _DateGoodsSentSupplier
    End Get
    Set(value As Date?)
      _DateGoodsSentSupplier = value
      _Edited = True
    End Set
  End Property

  Private _IDTransportGoodsSentSupplier As Integer = -1

  Public Property IDTransportGoodsSentSupplier As Integer
    Get
      Return _IDTransportGoodsSentSupplier
    End Get
    Set(value As Integer)
      _IDTransportGoodsSentSupplier = value
      _Edited = True
    End Set
  End Property

  Private _IsAssessedSupplier As Boolean = False

  Public Property IsAssessedSupplier As Boolean
    Get
      Return _IsAssessedSupplier
    End Get
    Set(value As Boolean)
      _IsAssessedSupplier = value
      _Edited = True
    End Set
  End Property

  Private _DateAssessmentSupplier As Date? = Nothing

  Public Property DateAssessmentSupplier As Date?
    Get
      Return _DateAssessmentSupplier
    End Get
    Set(value As Date?)
      _DateAssessmentSupplier = value
      _Edited = True
    End Set
  End Property

  Private _IDAssessmentSupplier As AssessmentSupplier = AssessmentSupplier._NA

  Public Property IDAssessmentSupplier As AssessmentSupplier
    Get
      Return _IDAssessmentSupplier
    End Get
    Set(value As AssessmentSupplier)
      _IDAssessmentSupplier = value
      _Edited = True
    End Set
  End Property

  Private _IDReasonForNotAcceptingSupplier As Integer = -1

  Public Property IDReasonForNotAcceptingSupplier As Integer
    Get
      Return _IDReasonForNotAcceptingSupplier
    End Get
    Set(value As Integer)
      _IDReasonForNotAcceptingSupplier = value
      _Edited = True
    End Set
  End Property

  Private _IsReturnedGoodsSupplier As Boolean = False

  Public Property IsReturnedGoodsSupplier As Boolean
    Get
      Return _IsReturnedGoodsSupplier
    End Get
    Set(value As Boolean)
      _IsReturnedGoodsSupplier = value
      _Edited = True
    End Set
  End Property

  Private _DateReturnedGoodsSupplier As Date? = Nothing

  Public Property DateReturnedGoodsSupplier As Date?
    Get
      Return _DateReturnedGoodsSupplier
    End Get
    Set(value As Date?)
      _DateReturnedGoodsSupplier = value
      _Edited = True
    End Set
  End Property

  Private _IDCreditNoteSupplier As Integer = -1

  Public Property IDCreditNoteSupplier As Integer
    Get
      Return _IDCreditNoteSupplier
    End Get
    Set(value As Integer)
      _IDCreditNoteSupplier = value
      _Edited = True
    End Set
  End Property

  Private _IsDisposalOfGoodsSupplier As Boolean = False

  Public Property IsDisposalOfGoodsSupplier As Boolean
    Get
      Return _IsDisposalOfGoodsSupplier
    End Get
    Set(value As Boolean)
      _IsDisposalOfGoodsSupplier = value
      _Edited = True
    End Set
  End Property

  Private _DateDisposalOfGoodsSupplier As Date? = Nothing

  Public Property DateDisposalOfGoodsSupplier As Date?
    Get
      Return _DateDisposalOfGoodsSupplier
    End Get
    Set(value As Date?)
      _DateDisposalOfGoodsSupplier = value
      _Edited = True
    End Set
  End Property

  Private _IsSolvedSupplier As Boolean = False

  Public Property IsSolvedSupplier As Boolean
    Get
      Return _IsSolvedSupplier
    End Get
    Set(value As Boolean)
      _IsSolvedSupplier = value
      _Edited = True
    End Set
  End Property

  Private _DateSolvedSupplier As Date? = Nothing

  Public Property DateSolvedSupplier As Date?
    Get
      Return _DateSolvedSupplier
    End Get
    Set(value As Date?)
      _DateSolvedSupplier = value
      _Edited = True
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Starts at 1, and the setter keeps it positive.
  ''' </summary>
  Private _Quantity As Double = 1

  Public Property Quantity As Double
    Get
      Return _Quantity
    End Get
    Set(value As Double)
      ' Zero or negative input is replaced by 1: setting -2 or 0 stores 1, while 0.5 is kept.
      _Quantity = If(value > 0, value, 1)
      _Edited = True
    End Set
  End Property

#Region "Electric"

  ''' <summary>
  ''' Validate compares this against _None when HasElectroPart returns True; SQLStore stores it as
  ''' an Int in REKLAMACE_CustomInfo.
  ''' </summary>
  Private _ELECTRO_DefectDescriptionFlag As ELECTRO_DefectDescriptionFlag = Reclamations.ELECTRO_DefectDescriptionFlag._None

  Public Property ELECTRO_DefectDescriptionFlag As ELECTRO_DefectDescriptionFlag
    Get
      Return _ELECTRO_DefectDescriptionFlag
    End Get
    Set(value As ELECTRO_DefectDescriptionFlag)
      _ELECTRO_DefectDescriptionFlag = value
    End Set
  End Property

  Private _ELECTRO_DefectAppearingFlag As ELECTRO_DefectAppearingFlag = Reclamations.ELECTRO_DefectAppearingFlag._None

  Public Property ELECTRO_DefectAppearingFlag As ELECTRO_DefectAppearingFlag
    Get
      Return _ELECTRO_DefectAppearingFlag
    End Get
    Set(value As ELECTRO_DefectAppearingFlag)
      _ELECTRO_DefectAppearingFlag = value
    End Set
  End Property

#End Region

#Region "Car"

  Private _DateAssembly As Date? = Nothing

  Public Property DateAssembly As Date?
    Get
      Return _DateAssembly
    End Get
    Set(value As Date?)
      _DateAssembly = value
      _Edited = True
    End Set
  End Property

  ''' <summary>
  ''' Kilometre readings start at 0. When HasCarInfoPart returns True, Validate reports 0 as not
  ''' set, because only values above 0 pass.
  ''' </summary>
  Private _KilometrageAssembly As Integer = 0

  Public Property KilometrageAssembly As Integer
    Get
      Return _KilometrageAssembly
    End Get
    Set(value As Integer)
      _KilometrageAssembly = value
      _Edited = True
    End Set
  End Property

  Private _DateDefect As Date? = Nothing

  Public Property DateDefect As Date?
    Get
      Return _DateDefect
    End Get
    Set(value As Date?)
      _DateDefect = value
      _Edited = True
    End Set
  End Property

  Private _KilometrageDefect As Integer = 0

  Public Property KilometrageDefect As Integer
    Get
      Return _KilometrageDefect
    End Get
    Set(value As Integer)
      _KilometrageDefect = value
      _Edited = True
    End Set
  End Property

  Private _CarIdentification As String = ""

  ''' <summary>
  ''' Validate reports an empty string here as CarInformationNotSet when the car section is checked.
  ''' </summary>
  Public Property CarIdentification As String
    Get
      Return _CarIdentification
    End Get
    Set(value As String)
      _CarIdentification = value
      _Edited = True
    End Set
  End Property

#End Region

  Private _CustomerContact As String = ""

  Public Property CustomerContact As String
    Get
      Return _CustomerContact
    End Get
    Set(value As String)
      _CustomerContact = value
      _Edited = True
    End Set
  End Property

  Private _ChassisNumber As String = ""

  Public Property ChassisNumber As String
    Get
      Return _ChassisNumber
    End Get
    Set(value As String)
      _ChassisNumber = value
      _Edited = True
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Stores using the session held in CSI; the overload below does the actual write sequence.
  ''' </summary>
  Public Sub SQLStore() Implements iReclamation.SQLStore
    SQLStore(CSI)
  End Sub

  Public Sub SQLStore(ByVal CSI As Session) Implements iReclamation.SQLStore
    ' A row is added first when _ID is negative, so that the UPDATE below has a row to target. An
    ' _ID of 0 is new but not negative, so no row is added for it.
    If _ID < 0 Then _ID = Database.Table.AddRow("REKLAMACE")
    ' The final number is taken before the Try and written to Cislo in the same statement. If a
    ' later step fails, IsNew stays True, so a retry draws another final number while reusing the
    ' row ID already assigned.
    If IsNew Then _ComplaintNumber = Series.GetFinal(CSI, SeriesDocuments.Reklamace_Odberatel).Number
    ' Exceptions from here on are logged and rethrown to the caller, and IsNew
    ' stays True.
    Try
      Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
        With cmd
          ' Every value travels as a parameter created by AddParameter, whose return is spliced
          ' into the SQL text. Booleans go as 1 or 0, and nullable dates are passed as they are.
          ' IDGroup, ProductCode and GroupCode are evaluated here, so the stored codes reflect the
          ' catalog at the moment of storing.
          .CommandText = "
  UPDATE      REKLAMACE          
  SET         DT_Prijeti = " & .AddParameter("@DT_Prijeti", SqlDbType.DateTime, DateAcception) & ", 
              Cislo = " & .AddParameter("@Cislo", SqlDbType.NVarChar, ComplaintNumber) & ", 
              ID_Typ = " & .AddParameter("@ID_Typ", SqlDbType.Int, IDType) & ", 
              ID_Stredisko = " & .AddParameter("@ID_Stredisko", SqlDbType.Int, IDBranch) & ", 
              ID_Uzivatel = " & .AddParameter("@ID_Uzivatel", SqlDbType.Int, IDUser) & ", 
              ID_Kontakt = " & .AddParameter("@ID_Kontakt", SqlDbType.Int, IDPartner) & ", 
              CH_Posouzeno = " & .AddParameter("@CH_Posouzeno", SqlDbType.Int, If(IsAssessedCustomer, 1, 0)) & ", 
              DT_Posouzeni = " & .AddParameter("@DT_Posouzeni", SqlDbType.DateTime, DateAssessmentCustomer) & ", 
              ID_Posouzeni = " & .AddParameter("@ID_Posouzeni", SqlDbType.Int, IDAssessmentCustomer) & ", 
              ID_PopisZavady = " & .AddParameter("@ID_PopisZavady", SqlDbType.Int, IDDefectDescription) & ", 
              PopisZavady = " & .AddParameter("@PopisZavady", SqlDbType.NVarChar, DefectDescription, 250) & ", 
              ID_DuvodNeuznani = " & .AddParameter("@ID_DuvodNeuznani", SqlDbType.Int, IDReasonForNotAcceptingCustomer) & ", 
              ID_DuvodKulance = " & .AddParameter("@ID_DuvodKulance", SqlDbType.Int, IDReasonForGoodWillRepair) & ", 
              Kulance_Spoluucast = " & .AddParameter("@Kulance_Spoluucast", SqlDbType.Float, GoodWillRepairPercent) & ", 
              ID_Polozka_Doklad = " & .AddParameter("@ID_Polozka_Doklad", SqlDbType.Int, IDDocumentItem) & ", 
              ID_Doklad = " & .AddParameter("@ID_Doklad", SqlDbType.Int, IDDocument) & ", 
              ID_SkladKarta = " & .AddParameter("@ID_SkladKarta", SqlDbType.Int, IDWarehouseItem) & ", 
              ID_Vydejka = " & .AddParameter("@ID_Vydejka", SqlDbType.Int, IDWarehouseDocument) & ", 
              ID_Produkt = " & .AddParameter("@ID_Produkt", SqlDbType.Int, IDProduct) & ", 
              ID_Skupina = " & .AddParameter("@ID_Skupina", SqlDbType.Int, IDGroup) & ", 
              Kod_Produktu = " & .AddParameter("@Kod_Produktu", SqlDbType.NVarChar, ProductCode) & ", 
              Kod_Skupiny = " & .AddParameter("@Kod_Skupiny", SqlDbType.NVarChar, GroupCode) & ", 
              Mnozstvi = " & .AddParameter("@Mnozstvi", SqlDbType.Float, Quantity) & ", 
              CISLO_Oem = " & .AddParameter("@CISLO_Oem", SqlDbType.NVarChar, OEMNumber, 25) & ", 
              CISLO_Vyrobni = " & .AddParameter("@CISLO_Vyrobni", SqlDbType.NVarChar, SerialNumber, 40) & ", 
              CISLO_Prepravni = " & .AddParameter("@CISLO_Prepravni", SqlDbType.NVarChar, TransportNumber, 30) & ", 
              ID_Reseni = " & .AddParameter("@ID_Reseni", SqlDbType.Int, IDSolution) & ", 
              RS_Dobropis_ID = " & .AddParameter("@RS_Dobropis_ID", SqlDbType.Int, IDCreditNoteCustomer) & ", 
              Poznamka = " & .AddParameter("@Poznamka", SqlDbType.NVarChar, Description, 500) & ", 
              ZAK_Vyreseno = " & .AddParameter("@ZAK_Vyreseno", SqlDbType.Int, If(IsSolvedCustomer, 1, 0)) & ", 
              ZAK_VyresenoDatum = " & .AddParameter("@ZAK_VyresenoDatum", SqlDbType.DateTime, DateSolvedCustomer) & ", 
              DOD_OdeslaniSoupisu = " & .AddParameter("@DOD_OdeslaniSoupisu", SqlDbType.Int, If(IsListSentSupplier, 1, 0)) & ", 
              DOD_OdeslaniSoupisuDatum = " & .AddParameter("@DOD_OdeslaniSoupisuDatum", SqlDbType.DateTime, DateListSentSupplier) & ", 
              DOD_OdeslaniZbozi = " & .AddParameter("@DOD_OdeslaniZbozi", SqlDbType.Int, If(IsGoodsSentSupplier, 1, 0)) & ", 
              DOD_OdeslaniZboziDatum = " & .AddParameter("@DOD_OdeslaniZboziDatum", SqlDbType.DateTime, DateGoodsSentSupplier) & ", 
              DOD_Posouzeni = " & .AddParameter("@DOD_Posouzeni", SqlDbType.Int, If(IsAssessedSupplier, 1, 0)) & ", 
              DOD_PosouzeniDatum = " & .AddParameter("@DOD_PosouzeniDatum", SqlDbType.DateTime, DateAssessmentSupplier) & ", 
              DOD_IDPosouzeni = " & .AddParameter("@DOD_IDPosouzeni", SqlDbType.Int, IDAssessmentSupplier) & ", 
              DOD_IDDuvodNeuznani = " & .AddParameter("@DOD_IDDuvodNeuznani", SqlDbType.Int, IDReasonForNotAcceptingSupplier) & ", 
              DOD_PrijetiZbozi = " & .AddParameter("@DOD_PrijetiZbozi", SqlDbType.Int, If(IsReturnedGoodsSupplier, 1, 0)) & ", 
              DOD_PrijetiZboziDatum = " & .AddParameter("@DOD_PrijetiZboziDatum", SqlDbType.DateTime, DateReturnedGoodsSupplier) & ", 
              DOD_IDDobropis = " & .AddParameter("@DOD_IDDobropis", SqlDbType.Int, IDCreditNoteSupplier) & ", 
              DOD_Likvidace = " & .AddParameter("@DOD_Likvidace", SqlDbType.Int, If(IsDisposalOfGoodsSupplier, 1, 0)) & ", 
              DOD_LikvidaceDatum = " & .AddParameter("@DOD_LikvidaceDatum", SqlDbType.DateTime, DateDisposalOfGoodsSupplier) & ", 
              DOD_Vyreseno = " & .AddParameter("@DOD_Vyreseno", SqlDbType.Int, If(IsSolvedSupplier, 1, 0)) & ", 
              DOD_VyresenoDatum = " & .AddParameter("@DOD_VyresenoDatum", SqlDbType.DateTime, DateSolvedSupplier) & ", 
              DOD_OdeslaniSoupisuIDZpusob = " & .AddParameter("@DOD_OdeslaniSoupisuIDZpusob", SqlDbType.Int, IDWayListSentSupplier) & ", 
              DOD_OdeslaniZboziIDDoprava = " & .AddParameter("@DOD_OdeslaniZboziIDDoprava", SqlDbType.Int, IDTransportGoodsSentSupplier) & " 
 WHERE        ID = " & .AddParameter("@ID", SqlDbType.Int, ID)
          .ExecuteNonQuery()
          ' Clearing the parameters lets the second statement declare its own @ID, which holds the
          ' custom-info row ID rather than the reclamation ID, without clashing with the first
          ' statement's @ID.
          .Parameters.Clear()
          ' The custom-info row is added between the two statements, so its ID is known before the
          ' second UPDATE names it; ID_Reklamace then links that row back to this reclamation.
          If _IDCustomInfo < 0 Then _IDCustomInfo = Database.Table.AddRow("REKLAMACE_CustomInfo")
          .CommandText = "
 UPDATE       REKLAMACE_CustomInfo 
 SET          ID_Reklamace = " & .AddParameter("@ID_Reklamace", SqlDbType.Int, ID) & ", 
              ELECTRO_DefectDescriptionFlags = " & .AddParameter("@ELECTRO_DefectDescriptionFlags", SqlDbType.Int, ELECTRO_DefectDescriptionFlag) & ", 
              ELECTRO_DefectAppearingFlags = " & .AddParameter("@ELECTRO_DefectAppearingFlags", SqlDbType.Int, ELECTRO_DefectAppearingFlag) & ", 
              DateAssembly = " & .AddParameter("@DateAssembly", SqlDbType.DateTime, DateAssembly) & ", 
              KilometrageAssembly = " & .AddParameter("@KilometrageAssembly", SqlDbType.Int, KilometrageAssembly) & ", 
              DateDefect = " & .AddParameter("@DateDefect", SqlDbType.DateTime, DateDefect) & ", 
              KilometrageDefect = " & .AddParameter("@KilometrageDefect", SqlDbType.Int, KilometrageDefect) & ", 
              CarIdentification = " & .AddParameter("@CarIdentification", SqlDbType.NVarChar, CarIdentification) & ", 
              CustomerContact = " & .AddParameter("@CustomerContact", SqlDbType.NVarChar, CustomerContact) & ", 
              ChassisNumber = " & .AddParameter("@ChassisNumber", SqlDbType.NVarChar, ChassisNumber) & " 
 WHERE        ID = " & .AddParameter("@ID", SqlDbType.Int, _IDCustomInfo)
          .ExecuteNonQuery()
        End With
      End Using
      ' Reached only after both updates succeed; from then on, stores skip the series and keep the
      ' existing number.
      _IsNew = False
    Catch ex As Exception
      ' The failure is logged and then reported back to the caller.
      Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
      Throw
    End Try
  End Sub

#Region "Validation"

  Public Function HasElectroPart() As Boolean
    Return False
  End Function

  Public Function HasCarInfoPart() As Boolean
    Return False
  End Function

  Public Function HasCustomerContactPart() As Boolean
    Return False
  End Function

  ''' <summary>
  ''' Builds a fresh error object on each call and only ever sets flags, so a result with no flag
  ''' set means no problem was found. The electro, car and customer-contact checks run only when the
  ''' matching Has function returns True.
  ''' </summary>
  Public Function Validate() As ReclamationValidationErrors
    Dim errors As ReclamationValidationErrors = New ReclamationValidationErrors
    ' -1 is the default for IDProduct, so a product never set through IDProduct or IDDocumentItem
    ' is reported here.
    If IDProduct = -1 Then errors.ProductNotSet = True
    If HasElectroPart() Then
      If ELECTRO_DefectDescriptionFlag = Reclamations.ELECTRO_DefectDescriptionFlag._None Then errors.ELECTRO_DefectDescriptionNotSet = True
      If ELECTRO_DefectAppearingFlag = Reclamations.ELECTRO_DefectAppearingFlag._None Then errors.ELECTRO_DefectAppearingNotSet = True
    End If
    If HasCarInfoPart() Then
      If CarIdentification = "" Then errors.CarInformationNotSet = True
      If Not DateAssembly.HasValue Then errors.DateAssemblyNotSet = True
      ' The Not ... > 0 form flags zero and negative readings alike: -5 and 0 both set
      ' KilometrageAssemblyNotSet, while 1 passes.
      If Not KilometrageAssembly > 0 Then errors.KilometrageAssemblyNotSet = True
      If Not DateDefect.HasValue Then errors.DateDefectNotSet = True
      If Not KilometrageDefect > 0 Then errors.KilometrageDefectNotSet = True
    End If
    If HasCustomerContactPart() Then
      If CustomerContact = "" Then errors.ContactCustomerNotSet = True
    End If
    ' When the customer side is marked assessed, the assessment must be one of the four listed
    ' values. IsAssessedCustomer True with IDAssessmentCustomer left at _NA sets
    ' IDAssessmentCustomerNotSelected, while with IsAssessedCustomer False the assessment is not
    ' checked at all.
    If IsAssessedCustomer And Not (IDAssessmentCustomer = AssessmentCustomer.Accepted Or
       IDAssessmentCustomer = AssessmentCustomer.AcceptedOnGoodWillRepair Or
       IDAssessmentCustomer = AssessmentCustomer.NotAccepted Or
       IDAssessmentCustomer = AssessmentCustomer.WaitForSupplier) Then errors.IDAssessmentCustomerNotSelected = True
    Return errors
  End Function

#End Region

End Class
End Namespace
