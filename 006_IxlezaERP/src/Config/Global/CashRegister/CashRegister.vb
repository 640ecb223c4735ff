' Holds cash register settings: how a cash refund of a credit note is recorded, and the cash
' limits for paying receipts and invoices. The movement type getter narrows the stored value to
' two allowed kinds, while the limits are plain doubles.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Config


Namespace Config.Global.CashRegister

    ''' <summary>
    ''' Pokladna
    ''' </summary>
    Public Class CashRegister

        Inherits Configuration(Of CashRegister)

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Hotovostní úhrada dobropisu
        ''' </summary>
        ''' <returns></returns>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Hotovostní úhrada dobropisu")>
        <Category("Nastavení")>
        Public Property CorrectionPaymentConfimationType As Ixleza.ERP.CashDesk.TypPohybu
            Get
                ' Reads the stored integer, or 2 when nothing is stored, and converts it to
                ' TypPohybu.
                Dim value As Ixleza.ERP.CashDesk.TypPohybu = GetValueInteger(SettingsCodes.CorrectionPaymentConfimationType, 2)
                ' Only Prijmovydoklad and Vydajovydoklad pass through unchanged.
                If value = CashDesk.TypPohybu.Prijmovydoklad Or value = CashDesk.TypPohybu.Vydajovydoklad Then
                    Return value
                Else
                    ' Any other value reads as Vydajovydoklad, including the default of 2 if it
                    ' matches neither member. The setter below writes values unchecked, so what is
                    ' stored can differ from what is read back.
                    Return CashDesk.TypPohybu.Vydajovydoklad
                End If
            End Get

            Set(value As Ixleza.ERP.CashDesk.TypPohybu)
                SetValueInteger(SettingsCodes.CorrectionPaymentConfimationType, value)
            End Set
        End Property

        ''' <summary>
        ''' Hotovostní limit pro úhradu paragonu
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Hotovostní limit pro úhradu paragonu")>
        <Category("Hotovostní limity")>
        Public Property CashDocLimitParagon As Double
            Get
                ' Both limits default to 0 and are stored as doubles under their own keys.
                Return GetValueDouble(1009700, 0)
            End Get
            Set(value As Double)
                SetValueDouble(1009700, value)
            End Set
        End Property

        ''' <summary>
        ''' Hotovostní limit pro úhradu faktury
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Hotovostní limit pro úhradu faktury")>
        <Category("Hotovostní limity")>
        Public Property CashDocLimitIvoice As Double
            Get
                Return GetValueDouble(1009701, 0)
            End Get
            Set(value As Double)
                SetValueDouble(1009701, value)
            End Set
        End Property

    End Class

End Namespace
