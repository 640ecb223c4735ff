' Holds one business partner in memory and offers shared accessors that read or write single
' columns of SYSTEM_Kontakty and SYSTEM_Kontakty_Settings by row ID. Create adds a row through
' AddRow, fills the new object with session and configuration defaults, and calls Update. Update
' writes the object's fields back in one parameterised UPDATE and then saves CustomerData and
' SupplierData. The read helpers (MainAdress, GetBillingInformation, GetDeliveryInformation,
' BankovniUcet) build result objects from a row read plus per-type contact and bank-account
' lookups. A branch row is marked by Je_Provozovna=1 and points to its headquarters through
' ID_Centraly, and several lookups follow that link.
Imports System.ComponentModel
Imports System.Reflection
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient

Namespace Partners
    ''' <summary>
    ''' ExpandableObjectConverter lets a property grid show the nested objects, such as Address, as
    ''' expandable nodes instead of a single text value.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Partner
        ''' <summary>
        ''' MemberwiseClone makes a shallow copy, so the clone and the original share the same
        ''' Address, CustomerData, SupplierData and Contacts instances; a change made through one of
        ''' these on either copy is seen by both.
        ''' </summary>
        Public Function Clone() As Partner
            Return DirectCast(Me.MemberwiseClone(), Partner)
        End Function


        ''' <summary>
        ''' A value of -1 marks an object with no database row. The property is read-only, so only
        ''' the constructors set it, and Update uses it as the WHERE key.
        ''' </summary>
        Public ReadOnly Property ID As Integer = -1

        ''' <summary>
        ''' Inicializace objektu Partnera
        ''' </summary>
        Public Sub New()
            ID = -1
        End Sub

        ''' <summary>
        ''' Inicializace objektu Partnera
        ''' </summary>
        Public Sub New(ID As Integer)
            ' Me is needed because the parameter has the same name as the property and would
            ' otherwise shadow it.
            Me.ID = ID
        End Sub

        ''' <summary>
        ''' Název firmy
        ''' </summary>
        Public Property CompanyName As String = ""

        ''' <summary>
        ''' Zařadit jako ..
        ''' </summary>
        Public Property CompanyNameShort As String = ""

        ''' <summary>
        ''' MainAdress fills this from JeDodavatel_Zkratka, but Update does not write it back, so
        ''' changes to it are not stored by this class.
        ''' </summary>
        Public Property SupplierShort As String = ""
        ''' <summary>
        ''' Sídlo firmy
        ''' </summary>
        Public Property Address As New Address()


        ''' <summary>
        ''' IČO firmy
        ''' </summary>
        Public Property CompanyTaxID As String = ""


        ''' <summary>
        ''' DIČ firmy
        ''' </summary>
        Public Property CompanyVatID As String = ""

        ''' <summary>
        ''' DIČ firmy_2
        ''' </summary>
        Public Property CompanyVatID2 As String = ""


        ''' <summary>
        ''' Plátce DPH
        ''' </summary>
        Public Property VATPayer As Boolean = False

        ''' <summary>
        ''' MainAdress builds this text from three SpisovaZnacka columns with translated labels.
        ''' Update does not write it back.
        ''' </summary>
        Public Property CourtRegistration As String = ""
        ''' <summary>
        ''' Update writes this to Eshop_IDStredisko. Create seeds it from the current session, and
        ''' SystemBranchID reads the same column with its own fallbacks.
        ''' </summary>
        Public Property IDBranch As Integer = -1
        ''' <summary>
        ''' Stored in Eshop_IDSklad. WarehouseID reads it back and falls back to the session or
        ''' configuration when it is zero or below.
        ''' </summary>
        Public Property IDWarehouse As Integer = -1

        ''' <summary>
        ''' Je odběratel
        ''' </summary>
        Public Property IsCustomer As Boolean = False

        ''' <summary>
        ''' Je dodavatel
        ''' </summary>
        Public Property IsSupplier As Boolean = False

        ''' <summary>
        ''' Je konkurence
        ''' </summary>
        Public Property IsCompetitor As Boolean = False

        ''' <summary>
        ''' Společné informace o zákazníkovi
        ''' </summary>
        Public Property CustomerData As New Customer(Me)

        ''' <summary>
        ''' Společné informace o dodavateli
        ''' </summary>
        Public Property SupplierData As New Supplier(Me)


        ''' <summary>
        ''' Uživatel, který založil partnera do seznamu
        ''' </summary>
        Public Property IDUserCreated As Integer = -1

        ''' <summary>
        ''' Majitel kontaktu
        ''' </summary>
        Public Property IDUserOwner As Integer = -1

        ''' <summary>
        ''' Datum zavedení partnera
        ''' </summary>
        Public Property CreatedDate As Date


        ''' <summary>
        ''' Základní měna partnera (odběratele)
        ''' </summary>
        Public Property IDCurrency As Ixleza.ElvaLia.Culture.Currencies = Ixleza.ElvaLia.Culture.Currencies._notset

        ''' <summary>
        ''' Interní poznámka
        ''' </summary>
        Public Property Note As String = ""

        ''' <summary>
        ''' Only the list reference is read-only, so its contents can still change. No code in this
        ''' class fills the list or saves it.
        ''' </summary>
        Public ReadOnly Property Contacts As New List(Of Contact)


        ''' <summary>
        ''' Loads through a PartnerList built for a single ID. After Process runs, a missing key
        ''' means no row was found, and the method then throws NxLoadException with RecordNotFound
        ''' instead of returning Nothing.
        ''' </summary>
        Public Shared Function Load(ID As Integer) As Partner
            Dim Partner As New PartnerList(New List(Of Integer) From {ID})
            Partner.Process()
            If Partner.ContainsKey(ID) Then
                Return Partner(Key:=ID)
            Else
                Throw New NxLoadException(LoadException.RecordNotFound)
            End If
        End Function

        ''' <summary>
        ''' Založit partnera do DB a vrátí jeho ID
        ''' </summary>
        Public Shared Function Create(CompanyName As String) As Integer
            Try

                Dim ID As Integer
                ' The row is added first so that its new ID can seed the object. All other columns
                ' are filled only by the Update call below.
                ID = Ixleza.ERP.Database.Table.AddRow("SYSTEM_Kontakty")

                Dim Partner As New Partner(ID)
                With Partner
                    .CompanyName = CompanyName
                    .IDBranch = Session.Info.IDStredisko
                    .IDWarehouse = Session.Info.IDSklad
                    .IDUserCreated = Session.Info.User.ID
                    ' The creator becomes the owner only when the partner configuration sets
                    ' ConsiderUserCreatedAsOwner. Otherwise the owner stays -1.
                    .IDUserOwner = If(Config.Configuration(Of Config.Global.Partners.Partner).O().ConsiderUserCreatedAsOwner, Session.Info.User.ID, -1)
                    ' The new partner's currency is taken from the current culture's currency, not
                    ' from the system currency that IDCurrency falls back to.
                    .IDCurrency = Ixleza.ERP.Culture.Currency.Info.ID
                    .CreatedDate = Date.Now
                    With .CustomerData
                        ' These e-commerce display defaults are set only here. They reach the
                        ' database through p.CustomerData.Update() inside Update.
                        .EcommercePriceView = Customer.EcommercePriceViewOptions.ViewCustomerPrice
                        .EcommerceStockView = Customer.EcommerceStockViewOptions.SymbolImages
                    End With
                    With .SupplierData
                        ' Global supplier pricing starts from the configured default.
                        ' ListOfPartners later marks such suppliers with " [GPC]".
                        .GlobalPricing = Config.Configuration(Of Config.Global.Partners.Partner).O().SupplierGlobalPricePolicyByDefault
                    End With
                End With

                ' Saves the main row and the customer and supplier data in one call. Create
                ' returns the ID only after this succeeds; otherwise the exception is logged and
                ' rethrown.
                Update(Partner)
                Return ID
            Catch ex As Exception
                Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                Throw ex
            End Try
        End Function

        Public Sub Update()
            Update(Me)
        End Sub

        ''' <summary>
        ''' Builds one UPDATE statement that sends text and date fields as parameters and writes
        ''' numeric and flag values as literals. Every SET item except the last is followed by
        ''' Comma(). A new column has to keep that pattern, or the statement text will be malformed.
        ''' </summary>
        Public Shared Sub Update(p As Partner)
            Try
                Using cmd As New SQLCommand
                    Dim q As New ERP.Database.Query

                    With q
                        .Append("UPDATE		SYSTEM_Kontakty ")
                        ' AddParameter receives a name, SQL type, value and length, and returns
                        ' the placeholder text that is joined into the statement, so each column
                        ' uses its own named parameter.
                        .Append("SET		NazevFirmy=" & cmd.AddParameter("NazevFirmy", SqlDbType.NVarChar, p.CompanyName, 250)).Comma()
                        .Append("			ICO=" & cmd.AddParameter("ICO", SqlDbType.NVarChar, p.CompanyTaxID, 20)).Comma()
                        ' Booleans are written as literal 1 or 0, matching how the getters below
                        ' treat a stored 1 as true.
                        .Append("			PlatceDPH=" & If(p.VATPayer, 1, 0)).Comma()

                        .Append("			DIC=" & cmd.AddParameter("DIC", SqlDbType.NVarChar, p.CompanyVatID, 20)).Comma()
                        .Append("			DIC_2=" & cmd.AddParameter("DIC_2", SqlDbType.NVarChar, p.CompanyVatID2, 15)).Comma()
                        .Append("			Poznamka_1=" & cmd.AddParameter("Poznamka_1", SqlDbType.NVarChar, p.Note, 500)).Comma

                        ' Eshop_IDProvozovna is written as 1 on every update, whatever the object
                        ' holds.
                        .Append("           Eshop_IDProvozovna=" & 1).Comma
                        .Append("           Eshop_IDStredisko=" & p.IDBranch).Comma
                        .Append("           Eshop_IDSklad=" & p.IDWarehouse).Comma
                        .Append("           ID_Zavedl=" & p.IDUserCreated).Comma
                        .Append("           ID_Vlastnik=" & p.IDUserOwner).Comma

                        ' The date goes through a DateTime parameter rather than being
                        ' concatenated, so the text form of the date does not depend on culture
                        ' formatting.
                        .Append("           Datum_Zavedeni=" & cmd.AddParameter("Datum_Zavedeni", SqlDbType.DateTime, p.CreatedDate)).Comma
                        ' Keeps the stored branch flag; an unset flag is written as 0.
                        .Append("           Je_Provozovna=isnull(Je_Provozovna,0)").Comma

                        .Append("           ID_Mena=" & p.IDCurrency).Comma
                        .Append("			JeOdberatel=" & If(p.IsCustomer, 1, 0)).Comma


                        ' JeDodavatel and JeDodavatel_Zbozi both come from IsSupplier, so they
                        ' always hold the same value after an update.
                        .Append("			JeDodavatel=" & If(p.IsSupplier, 1, 0)).Comma
                        .Append("			JeDodavatel_Zbozi=" & If(p.IsSupplier, 1, 0)).Comma
                        .Append("			JeKonkurence=" & If(p.IsCompetitor, 1, 0)).Comma

                        'Adresa
                        .Append("			Ulice=" & cmd.AddParameter("Ulice", SqlDbType.NVarChar, p.Address.Street, 100)).Comma()
                        .Append("			Mesto=" & cmd.AddParameter("Mesto", SqlDbType.NVarChar, p.Address.City, 80)).Comma()
                        .Append("			PSC=" & cmd.AddParameter("PSC", SqlDbType.NVarChar, p.Address.PostalCode, 15)).Comma()

                        ' This is the last SET item and has no Comma(), because the WHERE clause
                        ' follows. District, Region and Street2 of the address are not written
                        ' here.
                        .Append("			Stat=" & p.Address.Country)

                        ' Only the row whose ID equals p.ID is changed. An object still carrying
                        ' -1 targets only a row with that ID, if one exists.
                        .Append("WHERE		ID=" & p.ID)

                    End With

                    cmd.CommandText = q.Text
                    cmd.ExecuteNonQuery()

                    ' Customer and supplier data are saved only after the main row has been
                    ' written. Each object's Update decides for itself what it stores.
                    p.CustomerData.Update()
                    p.SupplierData.Update()

                End Using
            Catch ex As Exception
                ' Unlike Create, this method does not log errors. It only passes them on to the
                ' caller.
                Throw ex
            End Try
        End Sub


        Public Function Delete() As Boolean
            Return Delete(Me.ID)
        End Function

        Public Shared Function Delete(ID As Integer) As Boolean

        End Function

        ''' <summary>
        ''' This is the default property, so an expression such as somePartner(5) returns a new
        ''' RecordLevelAccess for ID 5. The instance's own fields are not used.
        ''' </summary>
        Default Public ReadOnly Property Access(ID As Integer) As RecordLevelAccess
            Get
                Return New RecordLevelAccess(ID)
            End Get
        End Property

        ''' <summary>
        ''' Builds a Session from the partner's branch and warehouse. Both values pass through the
        ''' fallback chains in SystemBranchID and WarehouseID, so they come from the session or
        ''' configuration when the partner row has none.
        ''' </summary>
        Public Shared ReadOnly Property CSI(PartnerID As Integer) As Session
            Get
                Return New Session(SystemBranchID(PartnerID), WarehouseID(PartnerID))
            End Get
        End Property

        ''' <summary>
        ''' Hlavní Adresa
        ''' </summary>
        Public Shared ReadOnly Property MainAdress(ID As Integer) As Partner
            Get
                ' The result always carries the requested ID, even when no row is found; in that
                ' case every other field keeps its default. Only name, tax IDs, court
                ' registration, supplier short name and address are loaded. Flags, currency and
                ' user IDs are left at their defaults.
                Dim P As New Partner(ID)
                Using C As New SQLCommand
                    C.CommandText = "SELECT  * FROM SYSTEM_Kontakty with (nolock) WHERE ID=" & ID
                    If C.Read Then
                        With P
                            ' The name comes from Name(ID) rather than from NazevFirmy. For a
                            ' branch row, Name returns the headquarters' name.
                            .CompanyName = Name(ID)
                            .CompanyNameShort = C.ReadString("ZaraditJako", "")
                            .CompanyTaxID = C.ReadString("ICO")

                            .CompanyVatID = C.ReadString("DIC")
                            .CompanyVatID2 = C.ReadString("DIC_2")

                            ' Each part gets its translated label even when its column is empty.
                            ' For example, columns "X", "" and "Z" give "<label> X, <label> ,
                            ' <label> Z".
                            .CourtRegistration = ERP.Culture.Translation.Translator.TranslateObject("Firma zapsána u") & " " & C.Reader("SpisovaZnacka").ToString.Trim & ", " &
                                  ERP.Culture.Translation.Translator.TranslateObject("oddíl") & " " & C.Reader("SpisovaZnacka_2").ToString.Trim & ", " &
                                  ERP.Culture.Translation.Translator.TranslateObject("vložka") & " " & C.Reader("SpisovaZnacka_3").ToString.Trim

                            .SupplierShort = C.ReadString("JeDodavatel_Zkratka")
                            With .Address
                                .Street = C.ReadString("Ulice")
                                .Street2 = ""
                                .City = C.ReadString("Mesto")
                                .District = C.ReadString("Okres")
                                .Region = C.ReadString("Kraj")
                                .PostalCode = C.ReadString("PSC")

                                ' Stat is read as the Countries enum, which is the same value
                                ' Update writes back to Stat.
                                .Country = C.ReadEnum(Of Countries)("Stat")

                                ' Each contact detail is a separate GetContact query by type.
                                ' Building one address therefore runs four more queries after the
                                ' main read.
                                .Email = Partner.KontaktEmail(ID)
                                .Mobil = Partner.KontaktMobil(ID)
                                .Phone = Partner.KontaktTelefon(ID)
                                .Web = Partner.KontaktWebAddress(ID)

                                .Note = C.ReadString("Poznamka_1")
                                ' Latitude and longitude are joined with "|". For example, "50.1"
                                ' and "14.4" give "50.1|14.4", and two empty columns give "|".
                                .Coordinates = C.ReadString("GPSLat") & "|" & C.ReadString("GPSLon")
                                .IsValid = False
                            End With
                        End With
                    End If
                End Using
                Return P

            End Get
        End Property

        ''' <summary>
        ''' Returns one Address for each branch row whose ID_Centraly is the given ID and whose
        ''' Je_Provozovna is 1. The list is empty when there are none, and it never includes the
        ''' headquarters row.
        ''' </summary>
        Public Shared ReadOnly Property DeliveryAddresses(ID As Integer) As List(Of Address)
            Get
                Dim l As New List(Of Address)

                Using C As New SQLCommand
                    C.CommandText = "SELECT  * FROM SYSTEM_Kontakty with (nolock) WHERE ID_Centraly=" & ID & " And Je_Provozovna=1 "
                    While C.Read
                        ' The Address carries the branch row's own ID, not the headquarters ID
                        ' passed in.
                        Dim A As New Address(C.ReadInt32("ID"))
                        With A
                            .AddressName = C.ReadString("NazevFirmy")

                            .Street = C.ReadString("Ulice")
                            .Street2 = ""
                            .City = C.ReadString("Mesto")
                            .District = C.ReadString("Okres")
                            .Region = C.ReadString("Kraj")
                            .PostalCode = C.ReadString("PSC")

                            .Country = C.ReadEnum(Of Countries)("Stat")

                            ' Contact details are read for the branch row itself.
                            .Email = Partner.KontaktEmail(C.ReadInt32("ID"))
                            .Mobil = Partner.KontaktMobil(C.ReadInt32("ID"))
                            .Phone = Partner.KontaktTelefon(C.ReadInt32("ID"))
                            .Web = Partner.KontaktWebAddress(C.ReadInt32("ID"))

                            .Note = C.ReadString("Poznamka_1")
                            .Coordinates = C.ReadString("GPSLat") & "|" & C.ReadString("GPSLon")
                            .IsValid = False
                        End With
                        l.Add(A)
                    End While
                End Using

                Return l
            End Get
        End Property

        ''' <summary>
        ''' The getter falls back in three steps: the partner's Eshop_IDStredisko, then the
        ''' session's branch, then the fixed configured branch. Each step is used when the one
        ''' before gives zero or below. For example, a column of 0 with a session branch of 3 gives
        ''' 3. The setter writes the value as given, with no fallback.
        ''' </summary>
        Public Shared Property SystemBranchID(IDKontakt As Integer) As Integer
            Get
                Dim a As Integer
                Using Cmd As New SQLClient.SQLCommand
                    Cmd.CommandText = "SELECT Eshop_IDStredisko from SYSTEM_Kontakty where ID=" & IDKontakt
                    a = Cmd.ScalarInt32(0)
                    If a <= 0 Then
                        a = Session.Info.IDStredisko
                        If a <= 0 Then
                            a = Config.SettingForIxlezaWeb.ConnectIDStredisko 'Pokud není zadané v NCS ani v partneru tak Pevně dané ID střediska 
                        End If
                    End If
                End Using
                Return a
            End Get
            Set(value As Integer)
                Using Cmd As New SQLClient.SQLCommand
                    Cmd.CommandText = "UPDATE SYSTEM_Kontakty SET Eshop_IDStredisko=" & value & " where ID=" & IDKontakt
                    Cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' The getter returns CenovaSkupina with 0 as the scalar fallback. The setter overwrites
        ''' the column directly.
        ''' </summary>
        Public Shared Property PriceLevel(IDContact As Integer) As Integer
            Get
                Using Cmd As New SQLClient.SQLCommand
                    Cmd.CommandText = "SELECT CenovaSkupina from SYSTEM_Kontakty where ID=" & IDContact
                    Return Cmd.ScalarInt32(0)
                End Using
            End Get
            Set(value As Integer)
                Using Cmd As New SQLClient.SQLCommand
                    Cmd.CommandText = "UPDATE SYSTEM_Kontakty SET CenovaSkupina=" & value & " where ID=" & IDContact
                    Cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property


        ''' <summary>
        ''' Number ID partnera z ekonomického systému
        ''' </summary>
        Public Shared Property ExtID(IDPartner As Integer) As String
            Get
                ' Reads the external ID from the settings row. It returns "" when the partner has
                ' no settings row or when the read fails, and the failure is logged.
                Try
                    Using cmd As New SQLClient.SQLCommand
                        cmd.CommandText = "Select TOP 1 ExtIDPohoda from SYSTEM_Kontakty_Settings where IDPartner =" & IDPartner
                        If cmd.Read Then
                            ' If() replaces a Nothing result with "" before trimming, so the
                            ' getter does not return Nothing.
                            Return If(cmd.ReadString("ExtIDPohoda", ""), "").ToString.Trim
                        Else
                            Return ""
                        End If
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Get
            Set(value As String)
                Using cmd As New SQLClient.SQLCommand
                    ' A value of Nothing is stored as "". The value is sent as a parameter, while
                    ' IDPartner is joined into the text as a number.
                    Dim ExtIDParameter As String = cmd.AddParameter("ExtIDPohoda", SqlDbType.NVarChar, If(value, ""))
                    ' Updates the column when the partner already has a settings row, or else
                    ' inserts a row holding only this column and IDPartner. In a new row, the
                    ' other settings columns take the table's defaults.
                    cmd.CommandText = "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings WHERE IDPartner=" & IDPartner & ") BEGIN " &
                    "UPDATE SYSTEM_Kontakty_Settings SET ExtIDPohoda=" & ExtIDParameter & " WHERE IDPartner=" & IDPartner & " END ELSE " &
                    "      BEGIN " &
                    "INSERT INTO SYSTEM_Kontakty_Settings (ExtIDPohoda,IDPartner) " &
                    "SELECT " & ExtIDParameter & ", " & IDPartner & " END    "
                    cmd.ExecuteNonQuery(SQLClient.SQLCommand.ExecuteType.NonQuery)
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Je zapnuto ID z ekonomického systému
        ''' </summary>
        Public Shared Property ExtIDUse(IDPartner As Integer) As Boolean
            Get
                ' Returns true only when ExtIDUsePohoda is exactly 1. Any other value, a missing
                ' settings row or a failed read gives false.
                Try
                    Using cmd As New SQLClient.SQLCommand
                        cmd.CommandText = "Select TOP 1 ExtIDUsePohoda from SYSTEM_Kontakty_Settings where IDPartner =" & IDPartner
                        If cmd.Read Then
                            Return If((cmd.ReadInt32("ExtIDUsePohoda", 0)) = 1, True, False)
                        Else
                            Return False
                        End If
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
            Set(value As Boolean)
                ' Uses the same update-or-insert statement as the ExtID setter, with the flag
                ' written as a literal 1 or 0.
                Using cmd As New SQLClient.SQLCommand
                    cmd.CommandText = "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings WHERE IDPartner=" & IDPartner & ") BEGIN " &
                    "UPDATE SYSTEM_Kontakty_Settings SET ExtIDUsePohoda=" & If(value, 1, 0) & " WHERE IDPartner=" & IDPartner & " END ELSE " &
                    "      BEGIN " &
                    "INSERT INTO SYSTEM_Kontakty_Settings (ExtIDUsePohoda,IDPartner) " &
                    "SELECT " & If(value, 1, 0) & ", " & IDPartner & " END    "
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Follows the same fallback chain as SystemBranchID: the partner's Eshop_IDSklad, then the
        ''' session's warehouse, then the configured warehouse, each used when the previous value is
        ''' zero or below.
        ''' </summary>
        Public Shared Property WarehouseID(IDKontakt As Integer) As Integer
            Get
                Dim a As Integer
                Using Cmd As New SQLClient.SQLCommand
                    Cmd.CommandText = "SELECT Eshop_IDSklad from SYSTEM_Kontakty where ID=" & IDKontakt
                    a = Cmd.ScalarInt32(0)
                    If a <= 0 Then
                        'Podpora Ixleza Web
                        a = Session.Info.IDSklad
                        If a <= 0 Then
                            a = Config.SettingForIxlezaWeb.ConnectIDSklad  'Pokud není zadané v NCS ani v partneru tak Pevně dané ID skladu 
                        End If
                    End If
                End Using
                Return a
            End Get
            Set(value As Integer)
                Using Cmd As New SQLClient.SQLCommand
                    Cmd.CommandText = "UPDATE SYSTEM_Kontakty SET Eshop_IDSklad=" & value & " where ID=" & IDKontakt
                    Cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property


        ''' <summary>
        ''' Resolves the display name from the v_KONTAKTY_Nazev view. It returns "" on any error and
        ''' logs the error.
        ''' </summary>
        Public Shared ReadOnly Property Name(ID As Integer) As String
            Get
                Try
                    ' A branch ID is first replaced by its headquarters ID, so branches show the
                    ' headquarters' name. Reassigning the parameter changes only the local copy.
                    If Subsidiary.IsSubsidiary(ID) Then ID = Subsidiary.IDHeadquarters(ID)
                    Using cmd As New SQLClient.SQLCommand("SELECT     Nazev FROM v_KONTAKTY_Nazev with (nolock) WHERE  ID=" & ID)
                        Return cmd.ScalarString.Trim
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Maps the partner's stored country to a RegionInfo. A missing row gives IDCountry's -1,
        ''' which is then passed to Region.
        ''' </summary>
        Public Shared ReadOnly Property Region(ID As Integer) As Culture.Region.RegionInfo
            Get
                Return Culture.Region.Region(IDCountry(ID))
            End Get
        End Property

        ''' <summary>
        ''' Goes through IDCurrency, so reading a partner's currency info can also write the system
        ''' currency into a row that has none.
        ''' </summary>
        Public Shared ReadOnly Property Currency(ID As Integer) As CurrencyInfo
            Get
                Return Culture.Currency.Info(IDCurrency(ID))
            End Get
        End Property


        ''' <summary>
        ''' IDs of zero or below return the configured system currency without any query. When the
        ''' stored ID_Mena is below 1 (ToInt32 uses -1 as its fallback), the getter writes the
        ''' system currency into the row and returns it, so a read can change data. Errors are
        ''' logged and return the system currency.
        ''' </summary>
        Public Shared Property IDCurrency(IDPartner As Integer) As Currencies
            Get
                Try
                    If IDPartner <= 0 Then Return Config.Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency
                    Dim C As Currencies = Currencies._notset
                    Using cmd As New SQLClient.SQLCommand("SELECT ID_Mena FROM SYSTEM_Kontakty with (nolock) where ID=" & IDPartner)
                        C = cmd.ExecuteScalar(SQLClient.SQLCommand.ExecuteType.Scalar).ToString.ToInt32(-1)
                        If C < 1 Then
                            cmd.CommandText = "UPDATE SYSTEM_Kontakty SET ID_Mena = " & Config.Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency & " WHERE ID = " & IDPartner
                            cmd.ExecuteNonQuery(SQLClient.SQLCommand.ExecuteType.Scalar)
                            Return Config.Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency
                        Else
                            Return C
                        End If
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                    Return Config.Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency
                End Try
            End Get

            Set(value As Currencies)
                ' The setter stores any value it is given, with no range check.
                Using cmd As New SQLClient.SQLCommand("UPDATE SYSTEM_Kontakty SET ID_Mena=" & value & " where ID=" & IDPartner)
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property


        ''' <summary>
        ''' Reads the Archivace column through ScalarBoolean. Nothing else in this class reads or
        ''' writes it.
        ''' </summary>
        Public Shared ReadOnly Property IsArchived(ID As Integer) As Boolean
            Get
                Using Cmd As New SQLClient.SQLCommand
                    Cmd.CommandText = "SELECT Archivace from SYSTEM_Kontakty with (nolock) where ID=" & ID
                    Return Cmd.ScalarBoolean
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Stat is read as an integer with -1 as the fallback, so a missing row gives Countries
        ''' value -1.
        ''' </summary>
        Public Shared ReadOnly Property IDCountry(ID As Integer) As Countries
            Get
                Using Cmd As New SQLClient.SQLCommand
                    Cmd.CommandText = "SELECT Stat from SYSTEM_Kontakty with (nolock) where ID=" & ID
                    Return Cmd.ScalarInt32(-1)
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Looks up country details through CountryList.GetInfo for the stored Stat value.
        ''' </summary>
        Public Shared ReadOnly Property Country(IDPartner As Integer) As CountryInfo
            Get
                Dim IDpane As Countries = IDCountry(IDPartner)
                Return Culture.CountryList.GetInfo(IDpane)
            End Get
        End Property

        ''' <summary>
        ''' The getter reads SPEC_Config from the settings row. The setter uses the same
        ''' update-or-insert pattern as ExtIDUse, so the first write creates the partner's settings
        ''' row.
        ''' </summary>
        Public Shared Property SPECConfiguration(IDPartner As Integer) As Boolean
            Get
                Using cmd As New SQLClient.SQLCommand("SELECT SPEC_Config FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner)
                    Return cmd.ScalarBoolean
                End Using
            End Get
            Set(value As Boolean)
                Using cmd As New SQLClient.SQLCommand
                    cmd.CommandText = "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings WHERE IDPartner=" & IDPartner & ") BEGIN " &
                            "UPDATE SYSTEM_Kontakty_Settings SET SPEC_Config=" & If(value, 1, 0) & "  WHERE IDPartner=" & IDPartner & " END ELSE " &
                            "      BEGIN " &
                            "INSERT INTO SYSTEM_Kontakty_Settings (SPEC_Config,IDPartner) " &
                            "SELECT " & If(value, 1, 0) & " , " & IDPartner & " END "
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Stored in SPEC_DocLine. It works like SPECConfiguration, with a separate column.
        ''' </summary>
        Public Shared Property SPECDOCLineEnabled(IDPartner As Integer) As Boolean
            Get
                Using cmd As New SQLClient.SQLCommand("SELECT SPEC_DocLine FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner)
                    Return cmd.ScalarBoolean
                End Using
            End Get
            Set(value As Boolean)
                Using cmd As New SQLClient.SQLCommand
                    cmd.CommandText = "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings WHERE IDPartner=" & IDPartner & ") BEGIN " &
                            "UPDATE SYSTEM_Kontakty_Settings SET SPEC_DocLine=" & If(value, 1, 0) & "  WHERE IDPartner=" & IDPartner & " END ELSE " &
                            "      BEGIN " &
                            "INSERT INTO SYSTEM_Kontakty_Settings (SPEC_DocLine,IDPartner) " &
                            "SELECT " & If(value, 1, 0) & " , " & IDPartner & " END "
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Returns -1 as the scalar fallback. The setter writes the integer into the same
        ''' update-or-insert statement used by the other settings properties.
        ''' </summary>
        Public Shared Property SPECDOCLineNumber(IDPartner As Integer) As Integer
            Get
                Using cmd As New SQLClient.SQLCommand("SELECT SPEC_DocLineNumber FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner)
                    Return cmd.ScalarInt32(-1)
                End Using
            End Get
            Set(value As Integer)
                Using cmd As New SQLClient.SQLCommand
                    cmd.CommandText = "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings WHERE IDPartner=" & IDPartner & ") BEGIN" &
                                    "		UPDATE SYSTEM_Kontakty_Settings SET SPEC_DocLineNumber=" & value & "  WHERE IDPartner=" & IDPartner & " END ELSE " &
                                    "      BEGIN" &
                                    "		INSERT INTO SYSTEM_Kontakty_Settings (SPEC_DocLineNumber,IDPartner) " &
                                    "SELECT " & value & " , " & IDPartner & " END "
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Returns the first value of the given contact type for a contact ID. Rows marked
        ''' Je_Hlavni sort first, and NULL is treated as 0, so the main entry wins when there is
        ''' one. It returns "" on error and logs the error. The public Kontakt* properties below
        ''' each call it with a fixed type code.
        ''' </summary>
        Private Shared ReadOnly Property GetContact(cKontaktID As Integer, IDTyp As Integer) As String
            Get
                Using Cmd As New SQLClient.SQLCommand
                    Try
                        Cmd.CommandText = "
	SELECT		ObsahKontaktu 
	FROM		SYSTEM_Kontakty_SeznamKontaktu	with (nolock) 
	WHERE		KontaktID = " & cKontaktID & " 
			AND TypKontaktuID = " & IDTyp & " 
	ORDER by	isnull(Je_Hlavni,0) DESC "
                        Return Cmd.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Vrací hlavní telefonní číslo odběratele.
        ''' </summary>
        ''' <param name="cKontaktID">ID kontaktu.</param>
        ''' <returns>Vrací hlavní telefonní číslo odběratele.</returns>
        Public Shared ReadOnly Property KontaktTelefon(cKontaktID As Integer) As String
            Get
                Return GetContact(cKontaktID, 421)
            End Get
        End Property

        Public Shared ReadOnly Property KontaktFax(cKontaktID As Integer) As String
            Get
                Return GetContact(cKontaktID, 422)
            End Get
        End Property

        ''' <summary>
        ''' MainAdress stores this value in Address.Mobil, while the billing and delivery builders
        ''' place it in ContactInformation.PhoneNumber2.
        ''' </summary>
        Public Shared ReadOnly Property KontaktMobil(cKontaktID As Integer) As String
            Get
                Return GetContact(cKontaktID, 423)
            End Get
        End Property

        Public Shared ReadOnly Property KontaktEmail(cKontaktID As Integer) As String
            Get
                Return GetContact(cKontaktID, 424)
            End Get
        End Property

        Public Shared ReadOnly Property KontaktWebAddress(cKontaktID As Integer) As String
            Get
                Return GetContact(cKontaktID, 426)
            End Get
        End Property

        ''' <summary>
        ''' Vrací object informace o bankovním účtu.
        ''' </summary>
        Public Shared ReadOnly Property BankovniUcet(IDPartner As Integer, CurrencyID As Currencies) As BankovniUcetPartnera
            Get
                ' Chooses one account for the partner in the given currency, ordered by main, then
                ' verified, then signed, with NULL flags counted as 0. The first row's ID is then
                ' loaded in full by BankovniUcetInfo, a second query. For example, a main account
                ' and a merely verified one in the same currency give the main one. No match or an
                ' error gives an empty object whose Valid is False.
                Using cmd As New SQLClient.SQLCommand
                    Try
                        cmd.CommandText = "
	SELECT		ID 
	FROM		v_KONTAKTY_Bankucet		with (nolock) 
	Where		ID_Kontakt=" & IDPartner & " 
			AND ID_Mena=" & CurrencyID & " 
	ORDER BY	Isnull(Je_Hlavni,0) Desc, Isnull(Je_Overeny,0) Desc, Isnull(Je_Podepsany,0) Desc "
                        If cmd.Read Then
                            Return BankovniUcetInfo(cmd.Reader("ID").ToString.ToInt32(-1))
                        Else
                            Return New Partner.BankovniUcetPartnera
                        End If
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                        Return New Partner.BankovniUcetPartnera
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Vrací object informace o bankovním účtu.
        ''' </summary>
        Public Shared ReadOnly Property BankovniUcetInfo(ID As Integer) As BankovniUcetPartnera
            Get
                ' Loads one account by its ID. The LEFT JOIN adds the mandate reference and
                ' signing date from SYSTEM_Kontakty_CislaUctu, which stay empty when there is no
                ' matching row.
                Dim R As New BankovniUcetPartnera
                Using cmd As New SQLClient.SQLCommand
                    Try
                        cmd.CommandText = "
	SELECT		v_KONTAKTY_Bankucet.ID, 
				Je_Hlavni,  
				Je_Overeny,  
				Je_Podepsany,  
				ID_Kontakt,  
				Banka,  
				Hlavni ,  
				Overeny ,  
				Podepsany ,  
				Ucet,  
				Mena, 
				CisloUctu_KodBanky, 
				CisloUctu_Predcisli, 
				CisloUctu_Text, 
				BLZ, 
				Swift, 
				IBAN, 
				ADDITIONALINFO.MandatRef, 
				ADDITIONALINFO.MandatSign, 
				ID_Mena, 
				TypUctu 
	FROM		v_KONTAKTY_Bankucet		with (nolock) 
	LEFT JOIN	(SELECT ID,MandatRef,MandatSign FROM SYSTEM_Kontakty_CislaUctu with (nolock)) ADDITIONALINFO  ON ADDITIONALINFO.ID=v_KONTAKTY_Bankucet.ID  
	Where		v_KONTAKTY_Bankucet.ID=" & ID
                        If cmd.Read Then
                            R.ID = cmd.Reader("ID").ToString.ToInt32(-1)
                            R.NazevBanky = cmd.Reader("Banka").ToString.Trim
                            R.KodBanky = cmd.Reader("CisloUctu_KodBanky").ToString.Trim
                            R.ID_Mena = cmd.Reader("ID_Mena").ToString.ToInt32(-1)
                            R.Mena = cmd.Reader("Mena").ToString.Trim
                            R.Ucet_Predcisli = cmd.Reader("CisloUctu_Predcisli").ToString.Trim
                            R.Ucet_Cislo = cmd.Reader("CisloUctu_Text").ToString.Trim
                            R.Ucet_Kompletni = cmd.Reader("Ucet").ToString.Trim
                            ' The integer is stored in a BankovniUcetTypy property, so 1 and 2 map
                            ' to Tuzemsky and Zahranicni.
                            R.TypUctu = cmd.Reader("TypUctu").ToString.ToInt32
                            R.num_BLZ = cmd.Reader("BLZ").ToString.Trim
                            R.num_IBAN = cmd.Reader("IBAN").ToString.Trim
                            R.num_RefMandat = cmd.Reader("MandatRef").ToString.Trim
                            ' The inner Try keeps a missing or unparsable mandate date from
                            ' failing the whole read. The date is then left at Date's default.
                            Try
                                R.dt_SignMandat = cmd.Reader("MandatSign").ToString.ToDate
                            Catch
                                R.dt_SignMandat = Nothing
                            End Try
                            R.num_Swift = cmd.Reader("Swift").ToString.Trim
                            R.JeOvereny = cmd.Reader("Je_Overeny").ToString.ToBoolean
                            R.JeHlavni = cmd.Reader("Je_Hlavni").ToString.ToBoolean
                            ' JeUzamcen is filled from the Je_Podepsany column, not from a column
                            ' of the same name.
                            R.JeUzamcen = cmd.Reader("Je_Podepsany").ToString.ToBoolean
                            ' Valid is set only after a row has been read, so callers can tell a
                            ' real account from the empty object returned on a miss or an error.
                            R.Valid = True
                        Else
                            Return New Partner.BankovniUcetPartnera
                        End If
                        Return R
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                        Return New Partner.BankovniUcetPartnera
                    End Try
                End Using
            End Get
        End Property


        ''' <summary>
        ''' Builds billing data from the partner row. The currency is settled in up to three steps,
        ''' and that currency also picks the bank account. A missing row or an error returns a new
        ''' empty BillingInformation rather than a partly filled one.
        ''' </summary>
        Public Shared ReadOnly Property GetBillingInformation(PartnerID As Integer, Optional CurrencyID As Currencies = Currencies._notset) As Entities.BillingInformation
            Get
                Dim R As New Entities.BillingInformation
                Using cmd As New SQLClient.SQLCommand
                    Try
                        cmd.CommandText = "SELECT * from SYSTEM_Kontakty with (nolock) where ID=" & PartnerID
                        If cmd.Read Then
                            ' An empty NazevFirmy falls back to Name(), which for a branch returns
                            ' the headquarters' name.
                            R.CompanyName = If(cmd.Reader("NazevFirmy").ToString.Trim = "", Partner.Name(PartnerID), cmd.Reader("NazevFirmy").ToString.Trim)
                            ' A partner counts as a company whenever ICO is not empty.
                            R.IsCompany = cmd.ReadString("ICO").Length > 0
                            R.SearchName = cmd.ReadString("ZaraditJako")
                            R.SupplierShortName = cmd.ReadString("JeDodavatel_Zkratka")
                            R.Note1 = cmd.ReadString("Poznamka_1")
                            R.Note2 = cmd.ReadString("Poznamka_2")

                            ' An argument of zero or below gives way to the partner's ID_Mena, and
                            ' then to the system currency. For example, an unset argument with a
                            ' NULL ID_Mena (-1 as the read's fallback) ends at the system
                            ' currency.
                            If CurrencyID <= 0 Then CurrencyID = cmd.ReadInt32("ID_Mena", -1)
                            If CurrencyID <= 0 Then CurrencyID = Config.Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency

                            R.CompanyInformation = New Entities.CompanyInformation
                            R.CompanyInformation.Ico = cmd.ReadString("ICO")
                            R.CompanyInformation.Dic = cmd.ReadString("DIC")
                            R.CompanyInformation.Dic2 = cmd.ReadString("DIC_2")
                            R.CompanyInformation.IsVatPayer = cmd.ReadBoolean("PlatceDPH")
                            R.CompanyInformation.FileNumber = ERP.Culture.Translation.Translator.TranslateObject("Firma zapsána u") & " " & cmd.Reader("SpisovaZnacka").ToString.Trim & ", " &
                                  ERP.Culture.Translation.Translator.TranslateObject("oddíl") & " " & cmd.Reader("SpisovaZnacka_2").ToString.Trim & ", " &
                                  ERP.Culture.Translation.Translator.TranslateObject("vložka") & " " & cmd.Reader("SpisovaZnacka_3").ToString.Trim
                            R.CompanyInformation.Currency = CurrencyID
                            ' The account is chosen for the currency settled above, not for the
                            ' argument as it was passed.
                            R.CompanyInformation.BankAccount = Partner.BankovniUcet(PartnerID, CurrencyID)

                            R.Address = New Entities.Address
                            R.Address.Street = cmd.ReadString("Ulice")
                            R.Address.City = cmd.ReadString("Mesto")
                            R.Address.ZIPCode = cmd.ReadString("PSC")
                            R.Address.District = cmd.ReadString("Okres")
                            R.Address.Region = cmd.ReadString("Kraj")
                            ' StateID is -1 when the column cannot be read, and the State name is
                            ' then taken from CountryList.GetInfo for -1.
                            R.Address.StateID = cmd.ReadInt32("stat", -1)
                            R.Address.State = Culture.CountryList.GetInfo(R.Address.StateID).Name
                            R.Address.GPSLatitude = cmd.ReadString("GPSLat")
                            R.Address.GPSLongitude = cmd.ReadString("GPSLon")


                            R.ContactInformation = New Entities.ContactInformation
                            R.ContactInformation.Email = Partner.KontaktEmail(PartnerID)
                            R.ContactInformation.FaxNumber = Partner.KontaktFax(PartnerID)
                            R.ContactInformation.PhoneNumber = Partner.KontaktTelefon(PartnerID)
                            R.ContactInformation.PhoneNumber2 = Partner.KontaktMobil(PartnerID)
                            R.ContactInformation.WebAddress = Partner.KontaktWebAddress(PartnerID)
                        Else
                            Return New Entities.BillingInformation
                        End If
                        Return R
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                        Return New Entities.BillingInformation
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Works like GetBillingInformation but fills only name, address and contact details. No
        ''' company data, notes, GPS coordinates or bank account are included. Any row ID is
        ''' accepted, not only a branch.
        ''' </summary>
        Public Shared ReadOnly Property GetDeliveryInformation(PartnerBranchID As Integer) As Entities.DeliveryInformation
            Get
                Dim R As New Entities.DeliveryInformation
                Using cmd As New SQLClient.SQLCommand
                    Try
                        cmd.CommandText = "SELECT * from SYSTEM_Kontakty with (nolock) where ID=" & PartnerBranchID
                        If cmd.Read Then
                            R.CompanyName = If(cmd.Reader("NazevFirmy").ToString.Trim = "", Partner.Name(PartnerBranchID), cmd.Reader("NazevFirmy").ToString.Trim)
                            R.Address = New Entities.Address
                            R.Address.Street = cmd.ReadString("Ulice")
                            R.Address.City = cmd.ReadString("Mesto")
                            R.Address.ZIPCode = cmd.ReadString("PSC")
                            R.Address.District = cmd.ReadString("Okres")
                            R.Address.Region = cmd.ReadString("Kraj")
                            R.Address.StateID = cmd.ReadInt32("stat", -1)
                            R.Address.State = Culture.CountryList.GetInfo(R.Address.StateID).Name

                            R.ContactInformation = New Entities.ContactInformation
                            R.ContactInformation.Email = Partner.KontaktEmail(PartnerBranchID)
                            R.ContactInformation.FaxNumber = Partner.KontaktFax(PartnerBranchID)
                            R.ContactInformation.PhoneNumber = Partner.KontaktTelefon(PartnerBranchID)
                            R.ContactInformation.PhoneNumber2 = Partner.KontaktMobil(PartnerBranchID)
                            R.ContactInformation.WebAddress = Partner.KontaktWebAddress(PartnerBranchID)
                        Else
                            Return New Entities.DeliveryInformation
                        End If
                        Return R
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                        Return New Entities.DeliveryInformation
                    End Try
                End Using
            End Get
        End Property
#Disable Warning IDE1006 ' Styly pojmenování
        ''' <summary>
        ''' Returns true only when PlatceDPH is exactly 1. A missing row gives the scalar fallback 0
        ''' and so false.
        ''' </summary>
        Public Shared ReadOnly Property PlatceDPH(ID As Integer) As Boolean
#Enable Warning IDE1006 ' Styly pojmenování
            Get
                Using cmd As New SQLClient.SQLCommand()
                    cmd.CommandText = "SELECT PlatceDPH from SYSTEM_Kontakty with (nolock) where ID=" & ID
                    Return cmd.ScalarInt32(0) = 1
                End Using
            End Get
        End Property
        ''' <summary>
        ''' Lists suppliers only (JeDodavatel=1, ID above 0), ordered by name and keyed by ID. The
        ''' -1 entry added first is a translated "(nenastaveno)" choice, and it cannot clash with a
        ''' row key because the query excludes IDs of 0 and below. A name gets " [GPC]" when
        ''' Price_GlobalPricing is 1; for example, supplier 12 "Alfa" gives 12 → "Alfa [GPC]".
        ''' </summary>
        Public Shared Function ListOfPartners() As Dictionary(Of Integer, String)
            Dim L As New Dictionary(Of Integer, String)
            L.Add(-1, ERP.Culture.Translation.Translator.TranslateObject("(nenastaveno)"))
            Using Cmd As New SQLClient.SQLCommand
                Dim q As New ERP.Database.Query
                q.Append(" SELECT      SYSTEM_Kontakty.ID, ")
                q.Append("				isnull(SYSTEM_Kontakty.Price_GlobalPricing,0) as GlobalPrice , ")
                q.Append("				v_KONTAKTY_Nazev.Nazev, ")
                q.Append("				SYSTEM_Kontakty.JeDodavatel_Zkratka as Zkratka ")
                q.Append(" FROM	    SYSTEM_Kontakty with (nolock) ")
                q.Append("				LEFT JOIN ")
                q.Append("				v_KONTAKTY_Nazev with (nolock) ON v_KONTAKTY_Nazev.ID=SYSTEM_Kontakty.ID ")
                q.Append("	WHERE       SYSTEM_Kontakty.JeDodavatel=1 AND SYSTEM_Kontakty.ID > 0 ")
                q.Append("				AND SYSTEM_Kontakty.ID > 0 ")
                q.Append("	ORDER BY	v_KONTAKTY_Nazev.Nazev ")
                Cmd.CommandText = q.Text
                While Cmd.Read
                    L.Add(Cmd.ReadInt32("ID"), Cmd.ReadString("Nazev") + If(Cmd.ReadInt32("GlobalPrice") = 1, " [GPC]", ""))
                End While
            End Using
            Return L
        End Function


        ''' <summary>
        ''' _NA (-1) is the default of BankovniUcetPartnera.TypUctu until an account row is read.
        ''' </summary>
        Public Enum BankovniUcetTypy
            _NA = -1
            Tuzemsky = 1
            Zahranicni = 2
        End Enum


        ''' <summary>
        ''' Shared helpers for branch rows, which have Je_Provozovna=1 and point to their
        ''' headquarters through ID_Centraly.
        ''' </summary>
        Public Class Subsidiary
            Public Shared ReadOnly Property Name(ID As Integer) As String
                Get
                    ' Joins name, street and city, with NULL parts treated as empty. For example,
                    ' "Beta", "Main 1", "Brno" gives "Beta, Main 1, Brno", and three NULL parts
                    ' give ", ," after Trim.
                    Using cmd As New SQLClient.SQLCommand("SELECT isnull(NazevFirmy,'') + ', ' + isnull(Ulice,'') + ', ' + isnull(Mesto,'') as NazevFirmy FROM SYSTEM_Kontakty with (nolock) where ID=" & ID)
                        Return cmd.ScalarString.Trim
                    End Using
                End Get
            End Property

            Public Shared ReadOnly Property IDHeadquarters(ID As Integer) As Integer
                Get
                    Try
                        ' Returns the row's own ID when it is not a branch, or else its
                        ' ID_Centraly. A missing row gives -1, and an error is logged and also
                        ' gives -1.
                        Using cmd As New SQLClient.SQLCommand("SELECT CASE WHEN isnull(Je_Provozovna,0)=0 THEN ID ELSE ID_Centraly END as ID_Centraly from SYSTEM_Kontakty with (nolock) where ID=" & ID)
                            Return cmd.ScalarInt32(-1)
                        End Using
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                        Return -1
                    End Try
                End Get
            End Property

            Public Shared ReadOnly Property IsSubsidiary(ID As Integer) As Boolean
                Get
                    Try
                        ' True only when Je_Provozovna is exactly 1. Name relies on this before
                        ' redirecting a branch ID to its headquarters.
                        Using cmd As New SQLClient.SQLCommand("SELECT Je_Provozovna from SYSTEM_Kontakty where ID=" & ID)
                            Return cmd.ScalarInt32 = 1
                        End Using
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                        Return False
                    End Try
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Bank account data. Its defaults (-1 IDs, empty strings, Valid False) stand for "no
        ''' account", which is what BankovniUcet and BankovniUcetInfo return on a miss or an error.
        ''' Poznamka is not filled by either loader.
        ''' </summary>
        Public Class BankovniUcetPartnera
            Public Property ID As Integer = -1
            Public Property NazevBanky As String = ""
            Public Property KodBanky As String = ""
            Public Property ID_Mena As Integer = -1
            Public Property Mena As String = ""
            Public Property Ucet_Predcisli As String = ""
            Public Property Ucet_Cislo As String = ""
            Public Property Ucet_Kompletni As String = ""
            Public Property TypUctu As BankovniUcetTypy = BankovniUcetTypy._NA
            Public Property num_Swift As String = ""
            Public Property num_IBAN As String = ""
            Public Property num_RefMandat As String = ""
            ''' <summary>
            ''' Nothing here is Date's default value, which the loader also keeps when the mandate
            ''' date cannot be parsed.
            ''' </summary>
            Public Property dt_SignMandat As Date = Nothing
            Public Property num_BLZ As String = ""
            Public Property JeOvereny As Boolean = False
            Public Property JeHlavni As Boolean = False
            Public Property JeUzamcen As Boolean = False
            Public Property Poznamka As String = ""
            Public Property Valid As Boolean = False
        End Class

    End Class
End Namespace
