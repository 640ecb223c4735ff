Namespace Entities.Seo
''' <summary>
''' Module Heureka
''' </summary>
<Serializable>
Public Class Heureka
    ''' <summary>
    ''' ID priradené  Heurekou
    ''' </summary>
    ''' <returns></returns>
    Public Property IDOverenoZakazniky As String
    ''' <summary>
    ''' Conversion Key priradené Heurekou
    ''' </summary>
    ''' <returns></returns>
    Public Property ConversionKey As String
    ''' <summary>
    ''' Overené zákazníky -  SK/CZ, Heureka.sk / Heureka.cz
    ''' </summary>
    ''' <returns></returns>
    Public Property Type As String
End Class
End Namespace
