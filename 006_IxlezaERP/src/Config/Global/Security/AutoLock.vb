' Configures automatic locking of documents and how issued credit notes are locked. It holds an
' on/off switch (off by default), a day count defaulting to 15, and a locking mode for credit
' notes, each stored through the Configuration(Of AutoLock) base under its own numeric key.
Imports System.ComponentModel

Namespace Config.Global.Security
' **********************************************************************************************************************************************************************
' 
'      BEZPEČNOST
' 
' **********************************************************************************************************************************************************************

Public Class AutoLock
  Inherits Configuration(Of AutoLock)

  <DisplayName("Automatický zámek - zapnout"), Category("Obecné"),
        Description("")>
  Public Property AutoLockDocuments As Boolean
    Get
      Return GetValueBoolean(60090900010L, False)
    End Get
    Set(value As Boolean)
      SetValueBoolean(60090900010L, value)
    End Set
  End Property

  <DisplayName("Automatický zámek - období (dny)"), Category("Obecné"),
        Description("")>
  Public Property AutoLockDayInMonth As Integer
    Get
      Return GetValueInteger(6009090011L, 15)
    End Get
    Set(value As Integer)
      SetValueInteger(6009090011L, value)
    End Set
  End Property

  ' 302
  <CustomConverter(CustomConverters.EnumDescConverter), DisplayName("Způsob uzamykání dobropisů"), Category("Vydané dobropisy"), Description("")>
  Public Property CreditNoteLock As CreditNoteLockOptions
    Get
      ' The enum is persisted as its integer with default 0, which is ByAccountingPeriod.
      Return GetValueInteger(302L, 0)
    End Get
    Set(value As CreditNoteLockOptions)
      SetValueInteger(302L, value)
    End Set
  End Property

  ''' <summary>
  ''' The member values are what gets stored, so they must stay fixed. The Description texts, by
  ''' accounting period and by date received, are what EnumDescConverter shows.
  ''' </summary>
  Public Enum CreditNoteLockOptions As Integer
    <System.ComponentModel.Description("Dle účetního období")> ByAccountingPeriod = 0
    <System.ComponentModel.Description("Dle data přijetí")> ByReceivedDate = 1
  End Enum

End Class

End Namespace
