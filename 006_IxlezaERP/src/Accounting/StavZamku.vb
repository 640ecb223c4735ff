' _NA sits at -1, below the Odemceno (0) and Uzamceno (1) states.
Namespace Accounting
Public Enum StavZamku
    _NA = -1
    Odemceno = 0
    Uzamceno = 1
End Enum
End Namespace
