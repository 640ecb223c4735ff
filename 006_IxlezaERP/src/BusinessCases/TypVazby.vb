' Gives each TypVazby member a number, and several members share the same number.
Namespace BusinessCases
Public Enum TypVazby
    PoptavkaOdberatele = 1

    ''' <summary>
    ''' Shared values: 2, 4 and 16 each belong to three members, and 12, 14, 36 and 38 each to two.
    ''' Members with one value compare equal at runtime, so a Select Case or Enum.ToString cannot
    ''' tell them apart.
    ''' </summary>
    PoptavkaOdberatelePolozka = 2

    PoptavkaDodavateli = 12

    PoptavkaDodavateliPolozka = 12

    NabidkaDodavatele = 13

    NabidkaDodavatelePolozka = 14

    NabidkaOdberateli = 2

    NabidkaOdberateliPolozka = 2

    ObjednavkaOdberatele = 3

    ObjednavkaOdberatelePolozka = 4

    ObjednavkaDodavateli = 21

    '14
    ObjednavkaDodavateliPolozkaPrima = 14

    '15
    ObjednavkaDodavateliPolozkaNeprima = 15


    Prijemka = 17

    PrijemkaPolozka = 18

    Vydejka = 4

    VydejkaPolozka = 4

    PrijatyDodaciList = 22

    PrijatyDodaciListPolozka = 16

    PrijataFaktura = 16

    PrijataFakturaPolozka = 16

    VydanaFaktura = 5

    VydanaFakturaPolozka = 6

    NakladovyList = 19

    Smlouva = 20

    ReklamaceOdberatele = 35

    ReklamaceDodavateli = 37

    VraceniOdberatelem = 36

    VraceniOdberatelemPolozka = 36

    VraceniDodavateli = 38

    VraceniDodavateliPolozka = 38

End Enum
End Namespace
