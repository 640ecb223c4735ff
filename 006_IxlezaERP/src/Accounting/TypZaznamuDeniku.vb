Namespace Accounting
''' <summary>
''' No name carries 5, and the last three stand apart at 80, 90 and 99.
''' </summary>
Public Enum TypZaznamuDeniku
    PolozkaDokladu = 1 'poloka dokladu
    PolozkyDokladuDPH = 2 'souhrny dokladu
    Uhrada = 3 'sem můžou být napojeny i inkasoa tak
    ProuctovaniZalohy = 4 'napojení úhrad
    SkladovyPohyb = 6 'skladové pohyby
    VznikZavazkuPohledavky = 99
    DPHkZaloze = 80
    InterniDoklad = 90
End Enum
End Namespace
