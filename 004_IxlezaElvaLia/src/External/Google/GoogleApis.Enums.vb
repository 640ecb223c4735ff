Imports System.ComponentModel

Namespace External.Google
    ''' <summary>
    ''' Jaký algoritmus se má použít pro výpočet tras MAPS API
    ''' </summary>
    Public Enum AlgorithmSource
        <Description("Ant Colony")> AntColony = 0
        <Description("Google OR-Tools")> GoogleORTools = 1
    End Enum

    ''' <summary>
    ''' Typ času nasimulovaný pro realizaci zakázky
    ''' </summary>
    Public Enum CalcTimeType
        ''' <summary>
        ''' -1 lies outside Pessimistic and Optimistic, so a check for 0 or 1 misses it.
        ''' </summary>
        <Description("Optimalizovaný")> _BestGuess = -1
        <Description("Pesimistický")> Pessimistic = 0
        <Description("Optimistický")> Optimistic = 1
    End Enum
End Namespace
