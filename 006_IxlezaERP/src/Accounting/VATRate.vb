' Reads the VAT rates for a country model from dbo.fn_GetVATRates and offers lookups over them:
' rate value by ID, ID by value, and display names. Every lookup goes through SupportedVATRates,
' which runs a fresh query on each access and returns a VATRateListInfo. When no country model is
' given, it is taken from the VAT configuration of the session's branch or of the branch passed
' in. Failures are logged and turned into neutral results: an empty list, 0 or -1.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Config

Namespace Accounting

    Public Class VATRate

        ''' <summary>
        ''' When these are not assigned, the instance pair of rate ID and rate keeps the defaults -1
        ''' and 0.
        ''' </summary>
        Public Property IDSazba As Integer = -1
        Public Property Sazba As Double = 0

        ''' <summary>
        ''' The parameterless form uses the country model configured for the current session's
        ''' branch.
        ''' </summary>
        Public Shared ReadOnly Property SupportedVATRates As VATRateListInfo
            Get
                Return SupportedVATRates(Configuration(Of Ixleza.ERP.Config.Global.Accounting.VAT).O(Session.Info.IDStredisko).CountryModelV2)
            End Get
        End Property

        Public Shared ReadOnly Property SupportedVATRates(ByVal CountryModel As CountryModels) As VATRateListInfo
            Get
                Try

                    ' The list is keyed by SortIndex, so Values come out in ascending SortIndex
                    ' order. A duplicate SortIndex makes Add throw, and the Catch turns that into
                    ' an empty list.
                    Dim srted As New SortedList(Of Integer, VATRateInfo)

                    Using cmd As New SQLClient.SQLCommand

                        Dim dr As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                        cmd.CommandText = " SELECT ID, Name, Value, SortIndex FROM dbo.fn_GetVATRates (" & CInt(CountryModel) & ") "

                        dr = cmd.ExecuteReader

                        While dr.Read

                            srted.Add(dr("SortIndex").ToString.ToInt32, _
                                      New VATRateInfo(CType(dr("ID").ToString.ToInt32, ElvaLia.Documents.VATRateTypes), _
                                                      dr("Name").ToString.Trim, _
                                                      CDec(dr("Value").ToString.ToDouble)))

                        End While
                    End Using

                    Return New VATRateListInfo(CountryModel, srted.Values.ToList)

                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Return New VATRateListInfo(CountryModel, New List(Of VATRateInfo))
                End Try
            End Get
        End Property

        ''' <summary>
        ''' An unknown IDSazba yields the indexer's placeholder with value 0, and an error also
        ''' yields 0, so 0 cannot tell a zero rate from a missing one.
        ''' </summary>
        Public Shared Function GetDPHValue(ByVal IDSazba As Integer, ByVal SystemBranchID As Integer) As Double
            Try
                Return CType(SupportedVATRates(Configuration(Of Ixleza.ERP.Config.Global.Accounting.VAT).O(SystemBranchID).CountryModelV2)(IDSazba).Value, Double)
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return 0
            End Try
        End Function

        Public Shared Function GetDPHIDByValue(ByVal Value As Double, ByVal SystemBranchID As Integer) As Integer
            Return GetDPHIDByValue(Value, Configuration(Of Ixleza.ERP.Config.Global.Accounting.VAT).O(SystemBranchID).CountryModelV2)
        End Function

        ''' <summary>
        ''' The double is compared exactly, so 21 matches a stored 21 but 20.999 does not. The first
        ''' match in SortIndex order wins, and -1 means either no match or an error.
        ''' </summary>
        Public Shared Function GetDPHIDByValue(ByVal Value As Double, ByVal CountryModel As CountryModels) As Integer
            Try
                Dim lst = SupportedVATRates(CountryModel)
                For Each itm In lst.Rates
                    If CType(itm.Value, Double) = Value And Not itm.ID = -1 Then Return CInt(itm.ID)
                Next
                Return -1
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return -1
            End Try
        End Function

#Region "Depreceted"

        Public Shared ReadOnly Property DPHSazbaZakladni As Double
            Get
                Return CType(SupportedVATRates.Rates(16028).Value, Double)
            End Get
        End Property
        Public Shared ReadOnly Property DPHSazbaSnizena As Double
            Get
                Return CType(SupportedVATRates.Rates(162211).Value, Double)
            End Get
        End Property

        ''' <summary>
        ''' An unknown ID gives the placeholder name from the list's indexer instead of failing.
        ''' </summary>
        Public Shared ReadOnly Property VATRateName(ByVal ID As Integer, ByVal IncludeValue As Boolean) As String
            Get
                Dim rates = SupportedVATRates()
                Return If(IncludeValue, rates(ID).NameWithValue, rates(ID).Name)
            End Get
        End Property

#End Region

    End Class

End Namespace
