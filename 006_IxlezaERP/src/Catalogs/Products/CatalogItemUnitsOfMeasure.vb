' Loads the units of measure for one catalog item and computes conversion ratios between them.
' GetUnits runs a query on a table-valued function joined to product and lookup tables. It takes
' the main unit from the first row and fills AllUnits, keyed by target unit ID. GetFactor reads
' only AllUnits, so it needs GetUnits to have filled it first. Both methods log exceptions and
' fall back to neutral results: a factor of 1, or an empty object.
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.General.UnitsOfMeasure

Namespace Catalogs.Products

	Public Class CatalogItemUnitsOfMeasure

		Public Property MainUnit As New MainUnit
		Public Property DefaultPurchaseUnitID As Integer = -1
		''' <summary>
		''' Keyed by unit ID; GetUnits keeps only the first row it sees for each ID.
		''' </summary>
		Public Property AllUnits As New Dictionary(Of Integer, UnitWithFactor)

		Public Function GetFactor(ByVal UnitIDFrom As Integer, ByVal UnitIDTo As Integer) As Double
			Try
				Dim factor As Double = 1.0

				If AllUnits.ContainsKey(UnitIDFrom) And AllUnits.ContainsKey(UnitIDTo) Then
					' The result is the target unit's factor divided by the source unit's factor.
					' With a To factor of 12 and a From factor of 1 the result is 12; swapping the
					' two units gives about 0.083.
					Return factor * AllUnits.Item(UnitIDTo).Factor / AllUnits.Item(UnitIDFrom).Factor
				End If

				' If either unit ID is missing from AllUnits, including when AllUnits is empty, no
				' conversion is assumed and 1 is returned.
				Return factor

			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				Return 1.0
			End Try
		End Function


		Public Shared Function GetUnits(ByVal CatalogItemID As Integer) As CatalogItemUnitsOfMeasure
			Using NSCmd As New ElvaLia.SQLClient.SQLCommand
				Try
					Dim Units As New CatalogItemUnitsOfMeasure
					Dim UnitIDFrom As Integer = -1
					Dim CatalogItemID2 As Decimal = 0
					Dim mainUnitRead As Boolean = False

					Dim q = New Query

					q.Append("	SELECT		UnitConvertor.MulitipleOrderQuantity					MulitipleOrderQuantity, ")
					q.Append("				SKLAD_Produkty.ID_MJ_Nakupni							DefaultPurchaseUnitID, ")
					q.Append("				UnitConvertor.UnitIDFrom								UnitIDFrom, ")
					q.Append("				UnitFrom.Val_1											UnitVal1From, ")
					q.Append("				UnitFrom.Val_2											UnitVal2From, ")
					q.Append("				UnitFrom.Val_3											UnitVal3From, ")
					q.Append("				UnitConvertor.UnitIDTo									UnitIDTo, ")
					q.Append("				UnitTo.Val_1											UnitVal1To, ")
					q.Append("				UnitTo.Val_2											UnitVal2To, ")
					q.Append("				UnitTo.Val_3											UnitVal3To, ")
					q.Append("				UnitConvertor.MultiplierFrom							MultiplierFrom, ")
					q.Append("				UnitConvertor.MultiplierTo								MultiplierTo, ")
					q.Append("				UnitConvertor.Factor									Factor, ")
					q.Append("				UnitConvertor.IsValid									IsValid ")
					' The item ID, -1 and 0 are concatenated into the SQL text as numbers rather
					' than passed as parameters.
					q.Append("	FROM		fn_UnitConvertorByCatalogItem(" & CatalogItemID & ", " & UnitIDFrom & ", " & CatalogItemID2 & ") UnitConvertor ")
					q.Append("	LEFT JOIN	SKLAD_Produkty					with (nolock)	ON	SKLAD_Produkty.ID = UnitConvertor.CatalogItemID ")
					q.Append("	LEFT JOIN	a_Ciselnik		UnitFrom		with (nolock)	ON	UnitFrom.ID = UnitConvertor.UnitIDFrom ")
					q.Append("	LEFT JOIN	a_Ciselnik		UnitTo			with (nolock)	ON	UnitTo.ID = UnitConvertor.UnitIDTo ")
					' Rows whose source and target unit match sort first, so the main unit comes
					' from that identity row whenever the function returns one.
					q.Append("	ORDER BY	CASE WHEN UnitConvertor.UnitIDFrom = UnitConvertor.UnitIDTo THEN 0 ELSE 1 END ")

					NSCmd.CommandText = q.Text

					While NSCmd.Read
						' mainUnitRead is set on the first pass, so only the first row fills
						' MainUnit and every later row skips this block.
						If Units.MainUnit Is Nothing OrElse Not mainUnitRead Then
							mainUnitRead = True
							Units.MainUnit = New MainUnit
							Units.MainUnit.ID = NSCmd.ReadInt32("UnitIDFrom")
							Units.MainUnit.Val1 = NSCmd.ReadString("UnitVal1From")
							Units.MainUnit.Val2 = NSCmd.ReadString("UnitVal2From")
							Units.MainUnit.Val3 = NSCmd.ReadString("UnitVal3From")
							Units.MainUnit.MultipleOrderQuantity = NSCmd.ReadDouble("MultiplierFrom")
						End If
						' A later row with a target ID already present is ignored, so the
						' earlier-sorted row wins.
						If Not Units.AllUnits.ContainsKey(NSCmd.ReadInt32("UnitIDTo")) Then
							Dim unit As New UnitWithFactor
							unit.ID = NSCmd.ReadInt32("UnitIDTo")
							unit.Val1 = NSCmd.ReadString("UnitVal1To")
							unit.Val2 = NSCmd.ReadString("UnitVal2To")
							unit.Val3 = NSCmd.ReadString("UnitVal3To")
							unit.MultiplierFrom = NSCmd.ReadDouble("MultiplierFrom")
							unit.MultiplierTo = NSCmd.ReadDouble("MultiplierTo")
							unit.IsValid = NSCmd.ReadBoolean("IsValid")
							Units.AllUnits.Add(unit.ID, unit)
						End If
					End While

					Return Units

				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
					' On failure callers get an empty object, and GetFactor on it returns 1 for
					' any pair of units.
					Return New CatalogItemUnitsOfMeasure
				End Try
			End Using
		End Function

	End Class

End Namespace
