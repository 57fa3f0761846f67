' Calls the running site (bash site.sh) with the rows of seed.sql.
Public Class DtFoodOrderTests
    Private Const PageUrl As String = "http://127.0.0.1:8080/Dietary/DtFoodOrder.aspx"
    Private Shared ReadOnly Client As New HttpClient()

    ''' <summary>
    ''' Posts {"paramData": {...}} as JSON to PageUrl/strMethod and returns the "d" member, where
    ''' ASP.NET page methods put their result. Blocking on .Result keeps each test synchronous.
    ''' </summary>
    Private Shared Function CallMethod(ByVal strMethod As String, ByVal paramData As Dictionary(Of String, String)) As String
        Dim objJson As New System.Web.Script.Serialization.JavaScriptSerializer()
        Dim strBody As String = objJson.Serialize(New Dictionary(Of String, Object) From {{"paramData", paramData}})
        Dim objResponse = Client.PostAsync(PageUrl & "/" & strMethod, New StringContent(strBody, Text.Encoding.UTF8, "application/json")).Result
        Return objJson.Deserialize(Of Dictionary(Of String, String))(objResponse.Content.ReadAsStringAsync().Result)("d")
    End Function

    ''' <summary>
    ''' Today plus intDays as dd/MM/yyyy, the format the order-list dates are sent in.
    ''' </summary>
    Private Shared Function Day(ByVal intDays As Integer) As String
        Return Today.AddDays(intDays).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Every order list is for station W1; strIcu is sent as "Y" or "N".
    ''' </summary>
    Private Shared Function OrderList(ByVal strFrom As String, ByVal strTo As String, ByVal strPatNo As String, ByVal strIcu As String) As String
        Return CallMethod("LoadPatDtOrderList", New Dictionary(Of String, String) From {{"NsCode", "W1"}, {"DateFrom", strFrom}, {"DateTo", strTo}, {"PatNo", strPatNo}, {"IcuPat", strIcu}})
    End Function

    Private Shared Function Beds(ByVal strTable As String) As String
        ' Collects, in page order, each left-aligned cell value made of B and digits, joined with
        ' commas, e.g. "B01,B04".
        Return String.Join(",", Text.RegularExpressions.Regex.Matches(strTable, "<td align='left'>(B\d+)</td>").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value))
    End Function

    Private Shared Function PtnoConvert(ByVal strPtNo As String) As String
        Return CallMethod("PtnoConvert", New Dictionary(Of String, String) From {{"PtNo", strPtNo}})
    End Function

    <Fact>
    Public Sub LoadNSListsStationsByDescriptionInProperCase()
        ' The options come back ordered by description, as the ORDER BY nsc_desc in LoadNS
        ' requires.
        Assert.Equal("<option value='ICU'>Intensive Care</option><option value='W1'>Ward One</option>", CallMethod("LoadNS", New Dictionary(Of String, String)))
    End Sub

    <Fact>
    Public Sub OrderListShowsTodaysBookingsOfTheStation()
        Dim strTable As String = OrderList("", "", "", "N")
        Assert.Equal("B01", Beds(strTable))
        ' The remark reaches the page HTML-encoded, so "<" appears as &lt;.
        Assert.Contains("<td align='left'>P1001</td><td align='left'>Ann</td><td align='left'>Soft Diet</td><td align='left'>Salt &lt;2 g</td>", strTable)
    End Sub

    <Fact>
    Public Sub OrderListOfIcuPatientsShowsTheBystandersBookings()
        Assert.Equal("B05", Beds(OrderList("", "", "", "Y")))
    End Sub

    <Fact>
    Public Sub OrderListFiltersByPatient()
        ' Over the three days up to today, the filter keeps both of P1001's bookings, in
        ' booking-number order.
        Assert.Equal("B01,B04", Beds(OrderList(Day(-3), Day(0), "P1001", "N")))
    End Sub

    <Fact>
    Public Sub OrderListTakesBothEndsOfTheDateRange()
        ' Both ends are included, so the bookings from two days ago and from yesterday are listed
        ' and today's is not.
        Assert.Equal("B02,B03", Beds(OrderList(Day(-2), Day(-1), "", "N")))
    End Sub

    <Fact>
    Public Sub OrderListUsesTodayForADateThatDoesNotParse()
        ' Month 13 fails the exact parse, so the start date falls back to today and only B01
        ' remains.
        Assert.Equal("B01", Beds(OrderList("31/13/2026", "", "", "N")))
    End Sub

    <Fact>
    Public Sub OrderListMarksNursingStationBookingsAndAddedFood()
        ' Splitting on the row class marker leaves the text before the first row at index 0, so
        ' index 1 is the first order row.
        Dim strRows() As String = OrderList(Day(-1), Day(0), "", "N").Split({"<tr class="}, StringSplitOptions.None)
        Assert.Contains("title='Booked From NS'", strRows(1))
        Assert.Contains("title='Food Added'", strRows(1))
        Assert.DoesNotContain("<input type='button'", strRows(2))
    End Sub

    <Fact>
    Public Sub PtnoConvertFindsTheStoredNumber()
        Assert.Equal("P1001", PtnoConvert(" p1001 "))
        ' A bare "3001" resolves through the suffix match to the single stored number P3001.
        Assert.Equal("P3001", PtnoConvert("3001"))
    End Sub

    <Fact>
    Public Sub PtnoConvertAnswersEmptyForNoneOrSeveral()
        Assert.Equal("", PtnoConvert("999"))
        ' "999" matches no stored number and "2001" matches several, so both give an empty answer.
        Assert.Equal("", PtnoConvert("2001"))
    End Sub

    <Fact>
    Public Sub FailingMethodAnswersEmptyAndLogs()
        ' Climbs from the test output folder to the site's App_Data, where AddToLogFile appends.
        Dim strLog As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/App_Data/ErrorLog.txt")
        ' Leaving out the other paramData keys makes the method fail. The test expects an empty
        ' answer and a last log line naming the method and KeyNotFoundException.
        Assert.Equal("", CallMethod("LoadPatDtOrderList", New Dictionary(Of String, String) From {{"NsCode", "W1"}}))
        Dim strLast As String = IO.File.ReadAllLines(strLog).Last()
        Assert.Contains("LoadPatDtOrderList", strLast)
        Assert.Contains("KeyNotFoundException", strLast)
    End Sub

    <Fact>
    Public Sub PageCarriesItsQueryStringAndTheDietGroupSetting()
        ' IcuList carries a value that closes a quoted string. The page must show it
        ' JavaScript-string-encoded and never raw, and the hdnDietGroup hidden field must read Y.
        Dim strPage As String = Client.GetStringAsync(PageUrl & "?FromDate=01/12/2026&ToDate=02/12/2026&TabLstCurNs=W1&IcuList=N%27)%3Balert(%271").Result
        Assert.Contains("'01/12/2026'", strPage)
        Assert.Contains("'02/12/2026'", strPage)
        Assert.Contains("'W1'", strPage)
        Assert.Contains("'" & Web.HttpUtility.JavaScriptStringEncode("N');alert('1") & "'", strPage)
        Assert.DoesNotContain("N');alert('1", strPage)
        Assert.Contains("hdnDietGroup"" type=""hidden"" value=""Y""", strPage)
    End Sub
End Class
