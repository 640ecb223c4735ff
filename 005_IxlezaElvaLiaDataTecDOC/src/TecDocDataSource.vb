' Chooses the data source; each Description attribute holds its display label.
Option Strict Off
Imports System.ComponentModel

Public Enum TecDocDataSource
    <Description("On-Line")> Online = 0
    <Description("On-Line (AMAZON cloud)")> OnLineCloud = 3
    <Description("Off-Line")> OffLine = 1
End Enum
