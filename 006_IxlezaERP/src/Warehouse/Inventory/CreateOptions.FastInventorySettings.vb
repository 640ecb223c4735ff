Imports Ixleza.ERP.Config.Global.Products.General
Imports Ixleza.ElvaLia.SQLClient

Namespace Warehouse.Inventory

    Partial Public Class CreateOptions
        ''' <summary>
        ''' Holds the quick count settings; Init only stores its arguments and marks the type
        ''' unavailable.
        ''' </summary>
        Public Class FastInventorySettings
            Public Event DoRefresh()
            Public Sub Init(WarehouseID As Integer, CurrentLocationLevel As WhsLocationLevel, CurrentLocationSystem As WhsLocationSystem)
                Using Acc As New SQLCommand
                    Try

                        ' Me. is needed because the parameter has the same name as the property;
                        ' without it the parameter would be assigned to itself and the property
                        ' would stay at -1.
                        Me.WarehouseID = WarehouseID
                        LocationLevel = CurrentLocationLevel
                        ' From and To both start at the warehouse's current location system.
                        LocationSystemFrom = CurrentLocationSystem
                        LocationSystemTo = CurrentLocationSystem
                        'Vychozi nastaveni
                        IsValid = False
                        ' The message is passed through the translator, so callers read it in the
                        ' active translation rather than as the literal source text, alongside
                        ' IsValid being False.
                        ValidityText = Culture.Translation.Translator.TranslateObject("Tato funcionalita zatím není implementována.")
                    Catch ex As Exception
                        Throw ex
                    End Try
                End Using
            End Sub
            ''' <summary>
            ''' Until Init runs, the settings read as invalid with an empty reason, warehouse -1 and
            ''' every location value _NA.
            ''' </summary>
            Public Property IsValid As Boolean = False
            Public Property ValidityText As String = ""
            ''' <summary>
            ''' -1 means no warehouse has been set; Init overwrites it with whatever ID it receives,
            ''' without checking it.
            ''' </summary>
            Public Property WarehouseID As Integer = -1
            Public Property LocationLevel As WhsLocationLevel = WhsLocationLevel._NA
            Public Property LocationSystemFrom As WhsLocationSystem = WhsLocationSystem._NA
            Public Property LocationSystemTo As WhsLocationSystem = WhsLocationSystem._NA
        End Class
    End Class

End Namespace
