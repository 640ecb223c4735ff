Namespace Processing.Scheduller
    Public Enum DaysInWeek
        ' NOTE: hodnoty pouzivaji funkci visual basicu WeekDay(..), coz pro Nedeli vraci 1 ("weekday named Sunday", CultureInfo Invariant): https://docs.microsoft.com/en-us/dotnet/visual-basic/language-reference/functions/weekday-function
        Mo = 1 ' Monday
        Tu     ' Tuesday
        We     ' Wednesday
        Th     ' Thursday
        Fr     ' Friday
        Sa     ' Saturday
        ''' <summary>
        ''' Mo to Sa take 1 to 6 implicitly; Su is set to 0 explicitly.
        ''' </summary>
        Su = 0 ' Sunday
    End Enum
End Namespace
