Namespace Catalogs.TecRMI
    ''' <summary>
    ''' Members carry explicit Integer codes from 1 to 7, so zero matches no member.
    ''' </summary>
    Public Enum TCDClassID As Integer
        Car = 1
        Truck = 2
        Motorbike = 3
        Engine = 4
        Gerabox = 5
        Axle = 6
        Brakes = 7
    End Enum
End Namespace
