' Chooses whether data are passed as text (1) or as an integer (2).
Namespace Printing
    Public Enum DataPodavace
        JakoText = 1
        JakoInteger = 2
    End Enum
End Namespace
