' Exposes branch-level warehouse settings as typed properties for a property grid. Each property
' reads and writes one numeric setting ID through the inherited Configuration helpers. Two are
' Boolean flags, and three are warehouse IDs edited through the warehouse selector editor and
' converter. The System.ComponentModel attributes set the Czech label, category and visibility
' that the grid shows.
Imports System.ComponentModel

Namespace Config.Global.Warehouse
  <ConfigurableByBranch()>
  Public Class WarehousesOptions
    Inherits Configuration(Of WarehousesOptions)

#Region "Nastavení skladů"
    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Povolit příjem na vedlejší sklady")>
    <Category("Nastavení skladů")>
    <Description("")>
    Public Property PovolitPrijemNaVedlejsiSklady As Boolean
      Get
        ' Reads setting 700100040; both Boolean flags in this class pass False as the second
        ' argument.
        Return GetValueBoolean(700100040, False)
      End Get
      Set(value As Boolean)
        SetValueBoolean(700100040, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Nabízet převod chyb v dodávce")>
    <Category("Nastavení skladů")>
    <Description("")>
    Public Property NabizetPrevodChybvDodavce As Boolean
      Get
        Return GetValueBoolean(700100041, False)
      End Get
      Set(value As Boolean)
        SetValueBoolean(700100041, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <CustomEditor(CustomEditors.WarehouseSelectorEditor)>
    <CustomConverter(CustomConverters.WarehouseSelectorConverter)>
    <DisplayName("Primární sklad - nedodané zboží")>
    <Category("Primární sklady")>
    <Description("")>
    Public Property SkladNedodaneZbozi As Integer
      Get
        ' Any stored value of zero or below, including the -1 passed as the second argument, reads
        ' back as -1. Callers can therefore test for -1 alone to mean no warehouse: a stored 0
        ' gives -1, and a stored 7 gives 7.
        Dim sklad = GetValueInteger(1000101, -1)

        If sklad > 0 Then
          Return sklad
        Else
          Return -1
        End If
      End Get
      Set(value As Integer)
        ' Stores the raw value with no check, so writing 0 is accepted but reads back as -1.
        SetValueInteger(1000101, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <CustomEditor(CustomEditors.WarehouseSelectorEditor)>
    <CustomConverter(CustomConverters.WarehouseSelectorConverter)>
    <DisplayName("Primární sklad - poškozené zboží")>
    <Category("Primární sklady")>
    <Description("")>
    Public Property SkladPoskozeneZbozi As Integer
      Get
        ' Same normalisation as SkladNedodaneZbozi, applied to setting 1000102: any value of 0 or
        ' below becomes -1.
        Dim sklad = GetValueInteger(1000102, -1)

        If sklad > 0 Then
          Return sklad
        Else
          Return -1
        End If
      End Get
      Set(value As Integer)
        SetValueInteger(1000102, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <CustomEditor(CustomEditors.WarehouseSelectorEditor)>
    <CustomConverter(CustomConverters.WarehouseSelectorConverter)>
    <DisplayName("Primární sklad - neobjednané zboží")>
    <Category("Primární sklady")>
    <Description("")>
    Public Property SkladNeobjednaneZbozi As Integer
      Get
        ' Same normalisation for setting 1000103: stored values of 0 or below read back as -1.
        Dim sklad = GetValueInteger(1000103, -1)

        If sklad > 0 Then
          Return sklad
        Else
          Return -1
        End If
      End Get
      Set(value As Integer)
        SetValueInteger(1000103, value)
      End Set
    End Property
#End Region

  End Class
End Namespace
