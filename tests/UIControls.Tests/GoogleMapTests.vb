Imports Core.UI.Controls

Public Class GoogleMapTests
    ''' <summary>A waypoint name with a quote in it reaches the page as JSON that parses back to the same name.</summary>
    <Fact>
    Public Sub WaypointNameWithAQuoteGoesToThePageAsJson()
        Dim map = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(GoogleMap))
        Dim group As New GoogleMap.WaypointGroup
        group.Add("Auto ""Novák"" s.r.o.", 1, 49.5, 17.25, "", "")
        Dim json = CStr(GetType(GoogleMap).GetMethod("ProcessWaypoints", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(map, {New List(Of GoogleMap.WaypointGroup) From {group}}))
        Assert.Equal("Auto ""Novák"" s.r.o.", CStr(Newtonsoft.Json.Linq.JToken.Parse(json)(0)(0)("Name")))
    End Sub
End Class
