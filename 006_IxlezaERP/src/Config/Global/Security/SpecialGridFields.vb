' Defines which sensitive grid columns, mostly purchase prices, margins and profit, are controlled
' per user group, and reports for one grid which of them the current user's group may see.
' SpecialFields builds the fixed catalogue, where each entry pairs a column key with its grid's
' key and a translated label and group. The keyed SpecialFields narrows that catalogue to one grid
' and sets Allowed from rows in UZIVATELE_SpecialFields_Group for Session.Info.User.IDGroup.
' AllowedField asks the same table about a single column and grid pair.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Config.Global.Security
''' <summary>
''' One catalogue entry. Allowed starts False, and only the grid-filtered SpecialFields sets it.
''' </summary>
Public Class SpecialGridField
  Public Property Group As String = "(no group)"
  Public Property GroupKey As String = ""
  Public Property FieldKey As String = ""
  Public Property FieldName As String = ""
  Public Property Allowed As Boolean = False
  ''' <summary>
  ''' Name and Group are translated for display. Key and GroupKey are kept verbatim because they are
  ''' matched against grid keys and database rows.
  ''' </summary>
  Public Sub New(ByVal Key As String, ByVal Name As String, ByVal Group As String, ByVal GroupKey As String)
    Me.FieldKey = Key
    Me.FieldName = Culture.Translation.Translator.TranslateObject(Name)
    Me.Group = Culture.Translation.Translator.TranslateObject(Group)
    Me.GroupKey = GroupKey
  End Sub

End Class
Public Class SpecialGridFields


  ''' <summary>
  ''' Builds a new list on every read, so setting Allowed on one result never touches another.
  ''' </summary>
  Public Shared ReadOnly Property SpecialFields As List(Of SpecialGridField)
    Get


      Dim pom As New List(Of SpecialGridField)
      Dim ns As SpecialGridField


      ' Column keys repeat across grids (NC, Marze_Procenta, Obchodni_Marze_Procenta,
      ' Cena_MJ_Nakupni), so an entry is identified by its FieldKey and GroupKey pair, not by
      ' FieldKey alone.
      ns = New SpecialGridField("Marze", "Marže vyjádřená částkou", "Vydané doklady", "ASDAJKSDJKS456434455654-s564794798aweruiwerasdf-sef-sdfwe-45gf-45")
      pom.Add(ns)
      ns = New SpecialGridField("MarzeProcenta", "Marže v procentech", "Vydané doklady", "ASDAJKSDJKS456434455654-s564794798aweruiwerasdf-sef-sdfwe-45gf-45")
      pom.Add(ns)
      ns = New SpecialGridField("NC", "Suma za doklad v nákupních cenách", "Vydané doklady", "ASDAJKSDJKS456434455654-s564794798aweruiwerasdf-sef-sdfwe-45gf-45")
      pom.Add(ns)
      ns = New SpecialGridField("Cena_Sklad", "Nákupní cena celkem", "Vydané doklady - položky", "POLOZKY_VYDANEHO_DOKLADU_V_7_00_111")
      pom.Add(ns)
      ns = New SpecialGridField("Obchodni_Marze", "Marže vyjádřená částkou", "Vydané doklady - položky", "POLOZKY_VYDANEHO_DOKLADU_V_7_00_111")
      pom.Add(ns)
      ns = New SpecialGridField("Obchodni_Marze_Procenta", "Marže v procentech", "Vydané doklady - položky", "POLOZKY_VYDANEHO_DOKLADU_V_7_00_111")
      pom.Add(ns)
      ns = New SpecialGridField("Cena_Sklad_MJ", "Nákupní cena za MJ", "Vydané doklady - položky", "POLOZKY_VYDANEHO_DOKLADU_V_7_00_111")
      pom.Add(ns)

      ns = New SpecialGridField("CastkaNakup", "Celková nákupní cena", "Výdejky - položky", "SEZNAM_VYDEJEK_s56iwerasdf-sef-sdfwe-45gf-45-2-80")
      pom.Add(ns)
      ns = New SpecialGridField("CastkaRozdil", "Marže", "Výdejky - položky", "SEZNAM_VYDEJEK_s56iwerasdf-sef-sdfwe-45gf-45-2-80")
      pom.Add(ns)
      ns = New SpecialGridField("Marze_Procenta", "Marže v procentech", "Výdejky - položky", "SEZNAM_VYDEJEK_s56iwerasdf-sef-sdfwe-45gf-45-2-80")
      pom.Add(ns)

      ns = New SpecialGridField("Cena_MJ_Nakupni_Cizi", "Nákupní cena (cizí měna)", "Skladová karta - skupina", "HLAVNISKLADOVddfA5785KARTA-47456445-45gf-45")
      pom.Add(ns)

      ns = New SpecialGridField("Cena_MJ_Nakupni", "Nákupní cena", "Skladová karta - skupina", "HLAVNISKLADOVddfA5785KARTA-47456445-45gf-45")
      pom.Add(ns)

      ' Same column key as the previous entry but a different grid key, so the two are filtered
      ' and permitted independently.
      ns = New SpecialGridField("Cena_MJ_Nakupni", "Cena za MJ (nákupní)", "Statistiky - Přehled prodejů (PL)", "SKLAD_PRODEJE_5647489499")
      pom.Add(ns)

      ns = New SpecialGridField("Cena_Celkem_Nakupni", "Cena celkem (nákupní)", "Statistiky - Přehled prodejů (PL)", "SKLAD_PRODEJE_5647489499")
      pom.Add(ns)

      ns = New SpecialGridField("Zisk", "Zisk", "Statistiky - Přehled prodejů (PL)", "SKLAD_PRODEJE_5647489499")
      pom.Add(ns)

      ns = New SpecialGridField("Marze_Procenta", "Marže (%)", "Statistiky - Přehled prodejů (PL)", "SKLAD_PRODEJE_5647489499")
      pom.Add(ns)

      ns = New SpecialGridField("RefCena", "Referenční cena", "Statistiky - Přehled prodejů (PL)", "SKLAD_PRODEJE_5647489499")
      pom.Add(ns)

      ns = New SpecialGridField("NC_MJ", "Nákupní cena za MJ", "Reklamace - položky", "REKLAMACE_OD_V_7_1_166")
      pom.Add(ns)
      ns = New SpecialGridField("NC_Celkem", "Nákupní cena celkem", "Reklamace - položky", "REKLAMACE_OD_V_7_1_166")
      pom.Add(ns)
      ns = New SpecialGridField("NC", "NC", "Objednávka odběratele - položky", "OBJEDENAVKY_ODBERATELU_POLOZKY_OBJEDNAVKY-SD64-466-SDFGS")
      pom.Add(ns)
      ns = New SpecialGridField("Obchodni_Marze_Procenta", "Marže (%)", "Objednávka odběratele - položky", "OBJEDENAVKY_ODBERATELU_POLOZKY_OBJEDNAVKY-SD64-466-SDFGS")
      pom.Add(ns)

      ns = New SpecialGridField("NakupniCena", "NC", "Produkty v produktové kartě skupiny", "PROD_PODKARTY_V_HLAVNI_PROD_KARTE_5784459GTUZ_V23")
      pom.Add(ns)
      ns = New SpecialGridField("Marze", "Marže (%)", "Produkty v produktové kartě skupiny", "PROD_PODKARTY_V_HLAVNI_PROD_KARTE_5784459GTUZ_V23")
      pom.Add(ns)
      ns = New SpecialGridField("Cizi_Kod", "Objednací číslo", "Produkty v produktové kartě skupiny", "PROD_PODKARTY_V_HLAVNI_PROD_KARTE_5784459GTUZ_V23")
      pom.Add(ns)

      ns = New SpecialGridField("Obchodni_Marze_Procenta", "Marže (%)", "Realizace objednávek", "REALIZACE_OBJEDNAVEK_ODBER_SDSGDFH_654564654L")
      pom.Add(ns)

      ' This grid key differs from the previous entry's only by its _WP suffix, yet it matches its
      ' own permission rows.
      ns = New SpecialGridField("Obchodni_Marze_Procenta", "Marže (%)", "Realizace objednávek - partner", "REALIZACE_OBJEDNAVEK_ODBER_SDSGDFH_654564654L_WP")
      pom.Add(ns)
      Return pom
    End Get
  End Property

  ''' <summary>
  ''' The catalogue is filtered by GroupKey without regard to case, before and outside the Try, so
  ''' GroupKey must not be Nothing. For example, sklad_prodeje_5647489499 selects the five
  ''' Statistiky entries. An unknown key yields an empty list, but the query still runs.
  ''' </summary>
  Public Shared ReadOnly Property SpecialFields(GroupKey As String) As List(Of SpecialGridField)
    Get

      Dim f As List(Of SpecialGridField) = SpecialFields
      Dim pom As New List(Of SpecialGridField)
      For Each item As SpecialGridField In f
        If item.GroupKey.ToUpper = GroupKey.ToUpper Then
          pom.Add(item)
        End If
      Next

      Dim dr As Microsoft.Data.SqlClient.SqlDataReader

      ' Any failure in the query is logged and swallowed, and the list is returned anyway. Every
      ' entry not yet matched keeps Allowed as False, so the caller sees those columns as not
      ' permitted.
      Try
#Disable Warning BC42358 ' Because this call is not awaited, execution of the current method continues before the call is completed
        Using cmd As New SQLCommand
#Enable Warning BC42358 ' Because this call is not awaited, execution of the current method continues before the call is completed
          dr = Nothing

          ' The group id comes from the session, and GroupKey has its single quotes doubled so it
          ' stays one SQL literal. With (nolock) reads without waiting on locks held by writers.
          cmd.CommandText = "SELECT * FROM UZIVATELE_SpecialFields_Group with (nolock) WHERE IDGroup=" & Session.Info.User.IDGroup & " AND GroupKey='" & Replace(GroupKey, "'", "''") & "'"
          dr = cmd.ExecuteReader
          Do While dr.Read

            For Each item As SpecialGridField In pom
              ' Both sides are trimmed and upper-cased, so a row holding " zisk " enables Zisk.
              ' Duplicate rows just set True again, and rows naming columns outside the filtered
              ' list are ignored.
              If item.FieldKey.ToUpper.Trim = dr.Item("FieldKey").ToString.ToUpper.Trim Then
                item.Allowed = True
              End If
            Next

          Loop

          ' The reader is closed before the command is disposed at End Using.
          dr.Close()

        End Using

      Catch ex As Exception

        Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)

      End Try

      Return pom
    End Get
  End Property

  ''' <summary>
  ''' Counts permission rows for one column and grid pair in the current user's group. One or more
  ''' rows gives True, while no rows or any exception (which is logged) gives False. Both keys are
  ''' quote-doubled and compared by the database without trimming.
  ''' </summary>
  Private ReadOnly Property AllowedField(FieldKey As String, GroupKey As String) As Boolean
    Get
      Try
#Disable Warning BC42358 ' Because this call is not awaited, execution of the current method continues before the call is completed
        Using cmd As New SQLCommand
#Enable Warning BC42358 ' Because this call is not awaited, execution of the current method continues before the call is completed
          cmd.CommandText = "SELECT count(*) as Pocet FROM UZIVATELE_SpecialFields_Group with (nolock) WHERE IDGroup=" & Session.Info.User.IDGroup & " AND" _
                               & " FieldKey='" & Replace(FieldKey, "'", "''") & "' AND GroupKey='" & Replace(GroupKey, "'", "''") & "' "
          Dim pocet As Integer = cmd.ScalarInt32
          If pocet > 0 Then
            Return True
          Else
            Return False
          End If
        End Using
      Catch ex As Exception
        Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        Return False
      End Try
    End Get
  End Property

End Class

End Namespace
