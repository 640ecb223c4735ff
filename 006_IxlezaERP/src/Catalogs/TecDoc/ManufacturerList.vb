' Extends the TecDoc vehicle manufacturer list with preferences stored in
' SHOP_TecDoc_PrefferedManufacturers. In that table, CustomerID -1 marks a global preference and
' any other value marks a customer's own. PostProcess reads those rows for the list's target type
' and flags matching manufacturers. The shared Favorite methods write or delete the same rows, and
' their overloads without a customer pass -1.
Imports Ixleza.ElvaLia.Catalogs.Vehicles
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.Data.TecDOC.Vehicles
Imports Ixleza.ElvaLia.SQLClient

Namespace Catalogs.TecDoc

    Public Class ManufacturerList
        Inherits Global.Ixleza.ElvaLia.Data.TecDOC.Vehicles.ManufacturerList(Of ManufacturerList.Params)

        Public Class Params
            Inherits Global.Ixleza.ElvaLia.Data.TecDOC.Vehicles.ManufacturerList.Params

            ''' <summary>
            ''' -1 means no customer, so PostProcess applies only global preferences.
            ''' </summary>
            Public ReadOnly Property IDCustomer As Integer = -1

            Public Sub New(Context As String, Language As Global.Ixleza.ElvaLia.Culture.Languages, Target As TecDocTargetType, IDCustomer As Integer)
                MyBase.New(Context, Language, Target)
                Me.IDCustomer = IDCustomer
            End Sub

        End Class

        Public Sub New(Options As Params)
            MyBase.New(Options)
        End Sub

        ''' <summary>
        ''' Global preferences are applied first and customer ones second, so a manufacturer
        ''' preferred in both ends up as Customer. IDs that are not already in the list are skipped.
        ''' </summary>
        Public Overrides Sub PostProcess()
            Using SQL As New SQLCommand
                SQL.CommandText = "SELECT ManufacturerID FROM SHOP_TecDoc_PrefferedManufacturers with (nolock) WHERE TecDocVehicleType='" & Options.Target.ToString & "' and CustomerID=-1"
                For Each ID In SQL.ExecuteList("ManufacturerID")
                    If Me.ContainsKey(ID) Then
                        Me(ID).Favoring = ManufacturerFavoring.All
                    End If
                Next

                If Options.IDCustomer <> -1 Then
                    SQL.CommandText = "SELECT ManufacturerID FROM SHOP_TecDoc_PrefferedManufacturers with (nolock) WHERE TecDocVehicleType='" & Options.Target.ToString & "' and  CustomerID=" & Options.IDCustomer
                    For Each ID In SQL.ExecuteList("ManufacturerID")
                        If Me.ContainsKey(ID) Then
                            Me(ID).Favoring = ManufacturerFavoring.Customer
                        End If
                    Next
                End If

            End Using

        End Sub

        Public Shared Sub FavoriteAdd(IDManufacturer As Integer, Target As TecDocTargetType)
            FavoriteAdd(IDManufacturer, -1, Target)
        End Sub

        ''' <summary>
        ''' Deleting before inserting in one batch means repeated adds leave a single row per
        ''' manufacturer, customer and target. VehicleType gets the enum's number and
        ''' TecDocVehicleType gets its name, and the name is the column that reads and deletes
        ''' filter on.
        ''' </summary>
        Public Shared Sub FavoriteAdd(IDManufacturer As Integer, IDCustomer As Integer, Target As TecDocTargetType)

            Using SQL As New SQLCommand
                Dim Query As New Database.Query
                With Query
                    .Append("DELETE SHOP_TecDoc_PrefferedManufacturers WHERE ManufacturerID=" & IDManufacturer & " And CustomerID=" & IDCustomer & " And TecDocVehicleType='" & Target.ToString & "' ")
                    .Append("INSERT INTO SHOP_TecDoc_PrefferedManufacturers (ManufacturerID, CustomerID, VehicleType, TecDocVehicleType) SELECT " & IDManufacturer & ", " & IDCustomer & ", " & CInt(Target) & ",'" & Target.ToString & "' ")
                End With

                SQL.CommandText = Query.Text
                SQL.ExecuteNonQuery()

            End Using

        End Sub

        Public Shared Sub FavoriteRemove(IDManufacturer As Integer, Target As TecDocTargetType)
            FavoriteRemove(IDManufacturer, -1, Target)
        End Sub

        ''' <summary>
        ''' Removes only the row for this exact manufacturer, customer and target. With -1, a
        ''' customer's own preference for the same manufacturer stays.
        ''' </summary>
        Public Shared Sub FavoriteRemove(IDManufacturer As Integer, IDCustomer As Integer, Target As TecDocTargetType)

            Using SQL As New SQLCommand
                Dim Query As New Database.Query
                With Query
                    .Append("DELETE SHOP_TecDoc_PrefferedManufacturers WHERE ManufacturerID=" & IDManufacturer & " And CustomerID=" & IDCustomer & " And TecDocVehicleType='" & Target.ToString & "' ")
                End With

                SQL.CommandText = Query.Text
                SQL.ExecuteNonQuery()

            End Using

        End Sub

        Public Shared Sub FavoriteClear(Target As TecDocTargetType)
            FavoriteClear(-1, Target)
        End Sub

        ''' <summary>
        ''' Clears every preference of one customer for one target. With -1 this removes only the
        ''' global rows, not those of individual customers.
        ''' </summary>
        Public Shared Sub FavoriteClear(IDCustomer As Integer, Target As TecDocTargetType)

            Using SQL As New SQLCommand
                Dim Query As New Database.Query
                With Query
                    .Append("DELETE SHOP_TecDoc_PrefferedManufacturers WHERE CustomerID=" & IDCustomer & " And TecDocVehicleType='" & Target.ToString & "' ")
                End With

                SQL.CommandText = Query.Text
                SQL.ExecuteNonQuery()

            End Using

        End Sub


    End Class

End Namespace
