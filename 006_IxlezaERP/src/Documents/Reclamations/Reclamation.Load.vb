Imports Ixleza.ElvaLia.SQLClient

Namespace Documents.Reclamations
Partial Public Class Reclamation

  ''' <summary>
  ''' Reads the REKLAMACE row of _ID and its REKLAMACE_CustomInfo row into the fields, the same
  ''' columns SQLStore writes. A new record (ID of zero or below) keeps its defaults. Errors are
  ''' logged and leave _Loaded False.
  ''' </summary>
  Private Sub SQLLoad() Implements iReclamation.SQLLoad
    ' Reset first so that any early exit or exception leaves the record marked as not loaded; only
    ' the end of the Try sets it True.
    _Loaded = False
    If _ID <= 0 Then Exit Sub
    Try
      Using cmd As New SQLCommand
        ' with (nolock) reads without waiting for row locks, so values may come from changes not
        ' yet committed.
        cmd.CommandText = "SELECT * FROM REKLAMACE with (nolock) WHERE ID=" & cmd.AddParameter("@ID", SqlDbType.Int, _ID)
        ' No REKLAMACE row: the method leaves with _Loaded still False and every field unchanged.
        If Not cmd.Read Then Exit Sub
        _DateAcception = ReadNullableDate(cmd, "DT_Prijeti")
        _ComplaintNumber = cmd.ReadString("Cislo")
        ' ReadInt32 and ReadDouble get the field's current value as their default argument, so
        ' whenever that default applies the field keeps what it held before. ReadString gets no
        ' default.
        _IDType = cmd.ReadInt32("ID_Typ", _IDType)
        _IDBranch = cmd.ReadInt32("ID_Stredisko", _IDBranch)
        _IDUser = cmd.ReadInt32("ID_Uzivatel", _IDUser)
        _IDPartner = cmd.ReadInt32("ID_Kontakt", _IDPartner)
        ' Flag columns count as set only when they hold exactly 1; any other value, including the
        ' default 0, reads as False.
        _IsAssessedCustomer = cmd.ReadInt32("CH_Posouzeno", 0) = 1
        _DateAssessmentCustomer = ReadNullableDate(cmd, "DT_Posouzeni")
        ' Enums are read as Int32 with the current enum value as the default and cast back; CType
        ' does not check that the number matches a defined member.
        _IDAssessmentCustomer = CType(cmd.ReadInt32("ID_Posouzeni", CInt(_IDAssessmentCustomer)), AssessmentCustomer)
        _IDDefectDescription = cmd.ReadInt32("ID_PopisZavady", _IDDefectDescription)
        _DefectDescription = cmd.ReadString("PopisZavady")
        _IDReasonForNotAcceptingCustomer = cmd.ReadInt32("ID_DuvodNeuznani", _IDReasonForNotAcceptingCustomer)
        _IDReasonForGoodWillRepair = cmd.ReadInt32("ID_DuvodKulance", _IDReasonForGoodWillRepair)
        _GoodWillRepairPercent = cmd.ReadDouble("Kulance_Spoluucast", _GoodWillRepairPercent)
        _IDDocumentItem = cmd.ReadInt32("ID_Polozka_Doklad", _IDDocumentItem)
        _IDDocument = cmd.ReadInt32("ID_Doklad", _IDDocument)
        _IDWarehouseItem = cmd.ReadInt32("ID_SkladKarta", _IDWarehouseItem)
        _IDWarehouseDocument = cmd.ReadInt32("ID_Vydejka", _IDWarehouseDocument)
        _IDProduct = cmd.ReadInt32("ID_Produkt", _IDProduct)
        _Quantity = cmd.ReadDouble("Mnozstvi", _Quantity)
        _OEMNumber = cmd.ReadString("CISLO_Oem")
        _SerialNumber = cmd.ReadString("CISLO_Vyrobni")
        _TransportNumber = cmd.ReadString("CISLO_Prepravni")
        _IDSolution = CType(cmd.ReadInt32("ID_Reseni", CInt(_IDSolution)), AssessmentCustomerConclusion)
        _IDCreditNoteCustomer = cmd.ReadInt32("RS_Dobropis_ID", _IDCreditNoteCustomer)
        _Description = cmd.ReadString("Poznamka")
        _IsSolvedCustomer = cmd.ReadInt32("ZAK_Vyreseno", 0) = 1
        _DateSolvedCustomer = ReadNullableDate(cmd, "ZAK_VyresenoDatum")
        _IsListSentSupplier = cmd.ReadInt32("DOD_OdeslaniSoupisu", 0) = 1
        _DateListSentSupplier = ReadNullableDate(cmd, "DOD_OdeslaniSoupisuDatum")
        _IsGoodsSentSupplier = cmd.ReadInt32("DOD_OdeslaniZbozi", 0) = 1
        _DateGoodsSentSupplier = ReadNullableDate(cmd, "DOD_OdeslaniZboziDatum")
        _IsAssessedSupplier = cmd.ReadInt32("DOD_Posouzeni", 0) = 1
        _DateAssessmentSupplier = ReadNullableDate(cmd, "DOD_PosouzeniDatum")
        _IDAssessmentSupplier = CType(cmd.ReadInt32("DOD_IDPosouzeni", CInt(_IDAssessmentSupplier)), AssessmentSupplier)
        _IDReasonForNotAcceptingSupplier = cmd.ReadInt32("DOD_IDDuvodNeuznani", _IDReasonForNotAcceptingSupplier)
        _IsReturnedGoodsSupplier = cmd.ReadInt32("DOD_PrijetiZbozi", 0) = 1
        _DateReturnedGoodsSupplier = ReadNullableDate(cmd, "DOD_PrijetiZboziDatum")
        _IDCreditNoteSupplier = cmd.ReadInt32("DOD_IDDobropis", _IDCreditNoteSupplier)
        _IsDisposalOfGoodsSupplier = cmd.ReadInt32("DOD_Likvidace", 0) = 1
        _DateDisposalOfGoodsSupplier = ReadNullableDate(cmd, "DOD_LikvidaceDatum")
        _IsSolvedSupplier = cmd.ReadInt32("DOD_Vyreseno", 0) = 1
        _DateSolvedSupplier = ReadNullableDate(cmd, "DOD_VyresenoDatum")
        _IDWayListSentSupplier = cmd.ReadInt32("DOD_OdeslaniSoupisuIDZpusob", _IDWayListSentSupplier)
        _IDTransportGoodsSentSupplier = cmd.ReadInt32("DOD_OdeslaniZboziIDDoprava", _IDTransportGoodsSentSupplier)

        ' A second query on the same command reads the optional custom info row. When it is
        ' absent, _IDCustomInfo, the ELECTRO flags and the vehicle data keep their previous
        ' values.
        cmd.CommandText = "SELECT * FROM REKLAMACE_CustomInfo with (nolock) WHERE ID_Reklamace=" & cmd.AddParameter("@ID", SqlDbType.Int, _ID)
        If cmd.Read Then
          _IDCustomInfo = cmd.ReadInt32("ID", -1)
          ' The flag columns hold integers cast straight to the flag enums, so a combination of
          ' bits comes back as one enum value.
          _ELECTRO_DefectDescriptionFlag = CType(cmd.ReadInt32("ELECTRO_DefectDescriptionFlags", CInt(_ELECTRO_DefectDescriptionFlag)), ELECTRO_DefectDescriptionFlag)
          _ELECTRO_DefectAppearingFlag = CType(cmd.ReadInt32("ELECTRO_DefectAppearingFlags", CInt(_ELECTRO_DefectAppearingFlag)), ELECTRO_DefectAppearingFlag)
          _DateAssembly = ReadNullableDate(cmd, "DateAssembly")
          _KilometrageAssembly = cmd.ReadInt32("KilometrageAssembly", _KilometrageAssembly)
          _DateDefect = ReadNullableDate(cmd, "DateDefect")
          _KilometrageDefect = cmd.ReadInt32("KilometrageDefect", _KilometrageDefect)
          _CarIdentification = cmd.ReadString("CarIdentification")
          _CustomerContact = cmd.ReadString("CustomerContact")
          _ChassisNumber = cmd.ReadString("ChassisNumber")
        End If
      End Using
      ' Reached only after the main row was read, so _Loaded True means the REKLAMACE row was
      ' found, whether or not custom info exists.
      _Loaded = True
    Catch ex As Exception
      ' The exception is logged and not rethrown. Fields read before the failure keep their new
      ' values while _Loaded stays False.
      Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Sub

  ''' <summary>
  ''' Returns Nothing when the reader gives Nothing or DBNull, otherwise converts with CDate, so
  ''' unset dates such as DT_Posouzeni come back as empty Date? values instead of a default date.
  ''' </summary>
  Private Shared Function ReadNullableDate(cmd As SQLCommand, Column As String) As Date?
    Dim v As Object = cmd.Reader(Column)
    If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
    Return CDate(v)
  End Function

End Class
End Namespace
