Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports MySqlConnector
Imports Xunit

''' <summary>
''' The print preview's jobs through the site that start.sh serves, with the tests' own rows (hospital T1,
''' patients T-*) in its database; the MRD settings are put back to their shipped values after each test.
''' </summary>
Public Class PrintPreviewTests
    Implements IDisposable

    ''' <summary>
    ''' The period covers all of March 2026; since the query's upper bound is the day after Todate,
    ''' charts taken out at any time on 31/03 still count.
    ''' </summary>
    Const Page As String = "http://127.0.0.1:8080/MRD/chartinlist_Printpreview.aspx?Fromdate=01/03/2026&Todate=31/03/2026"

    Public Sub New()
        ' Deleting the test rows before inserting them lets the run repeat cleanly, even after an
        ' earlier run stopped halfway. Six movements are seeded, and each differs from a listed
        ' one in a single respect: returned, out in April, hospital T2 or visit type IP.
        Sql("DELETE FROM chart_movement WHERE pt_no LIKE 'T-%'; DELETE FROM patient WHERE pt_no LIKE 'T-%';" &
            "DELETE FROM hospital WHERE ho_code = 'T1'; DELETE FROM doctor WHERE doc_id = 900;" &
            "INSERT INTO hospital VALUES ('T1', 'Test <General>', '2 Test Road'); INSERT INTO doctor VALUES (900, 'Dr. Test');" &
            "INSERT INTO patient VALUES ('T-1', 'MRD-1', 'Ann & Bo', 'F', '1990-01-01'), ('T-2', 'MRD-2', 'Carl', 'M', '1980-01-01');" &
            "INSERT INTO chart_movement (pt_no, ho_code, visit_type, doc_id, out_at, in_at) VALUES" &
            " ('T-1', 'T1', 'OP', 900, '2026-03-31 15:30:00', NULL), ('T-2', 'T1', 'OP', 900, '2026-03-01 08:00:00', NULL)," &
            " ('T-2', 'T1', 'OP', 900, '2026-03-10 08:00:00', '2026-03-11 08:00:00'), ('T-2', 'T1', 'OP', 900, '2026-04-01 08:00:00', NULL)," &
            " ('T-2', 'T2', 'OP', 900, '2026-03-12 08:00:00', NULL), ('T-2', 'T1', 'IP', 900, '2026-03-13 08:00:00', NULL)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the settings are reset here; the constructor clears and re-inserts the test rows
        ' before each test.
        Sql("UPDATE mrd_settings SET chart_list_count = 100, mrd_no_rights = TRUE")
    End Sub

    Private Shared Sub Sql(ByVal text As String)
        Using con As New MySqlConnection("Server=127.0.0.1;Database=cas;User ID=cas;Password=cas"), cmd As New MySqlCommand(text, con)
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' The page as a user signed in through the stand-in for hospital T1 sees it.
    Private Shared Function SignedInGet(ByVal url As String) As String
        Using client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
            ' The first request stores T1 as the session's hospital. The handler's cookie
            ' container keeps the session cookie, so the second request passes the page's session
            ' check.
            client.GetStringAsync("http://127.0.0.1:8080/Login.aspx?HoCode=T1").Wait()
            Return client.GetStringAsync(url).Result
        End Using
    End Function

    ' The (serial, out date) pairs of the listed rows.
    Private Shared Function Rows(ByVal html As String) As String()
        ' Each match pairs a row's serial cell with the styled cell after it, which holds the out
        ' date.
        Return Regex.Matches(html, "<td class='TableData'>(\d+)</td>\s*<td class='TableData' style='[^']*'>([^<]*)</td>").
            Cast(Of Match)().Select(Function(m) m.Groups(1).Value & " " & m.Groups(2).Value).ToArray()
    End Function

    <Fact>
    Public Sub ListsThePendingChartsOfTheHospitalPeriodAndVisitType()
        Dim html As String = SignedInGet(Page & "&visittype=OP")
        ' Only two movements are pending, in hospital T1, type OP and March. Sorted oldest first,
        ' they give 01/03 08:00 as serial 1 and 31/03 15:30, shown as 03:30:00 PM, as serial 2.
        Assert.Equal({"1 01/03/2026 08:00:00 AM", "2 31/03/2026 03:30:00 PM"}, Rows(html))
        Assert.Contains("<td class='TableData'>Ann &amp; Bo</td>", html)
        ' The hospital name is HTML-encoded when the placeholder is filled, so its angle brackets
        ' appear as entities.
        Assert.Contains("Test &lt;General&gt;", html)
        Assert.Contains("01/03/2026 to 31/03/2026", html)
        Assert.Contains(">MRD No</th>", html)
        Assert.Contains("<td class='TableData'>MRD-1</td>", html)
    End Sub

    <Fact>
    Public Sub TheSettingsHideTheMrdNoColumnAndCapTheRows()
        Sql("UPDATE mrd_settings SET chart_list_count = 1, mrd_no_rights = FALSE")
        Dim html As String = SignedInGet(Page & "&visittype=OP")
        ' With LIMIT 1 only the oldest pending chart remains, the one of 01/03.
        Assert.Equal({"1 01/03/2026 08:00:00 AM"}, Rows(html))
        Assert.DoesNotContain("MRD No", html)
        ' MRD-2 belongs to the patient of the one listed row, so its absence shows the column's
        ' cells are dropped, not just the header.
        Assert.DoesNotContain("MRD-2", html)
    End Sub

    <Fact>
    Public Sub WithoutSessionThePageSendsTheBrowserToTheSignIn()
        ' Without the cookie container no session exists, and with automatic redirects off the 302
        ' from the session check can be inspected.
        Using client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
            Dim answer As HttpResponseMessage = client.GetAsync(Page & "&visittype=OP").Result
            Assert.Equal(HttpStatusCode.Found, answer.StatusCode)
            Assert.Equal("/Login.aspx", answer.Headers.Location.OriginalString)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutVisitTypeThePrintAreaStaysEmptyAndTheErrorIsLogged()
        ' The path climbs four levels from the test output to the site's App_Data, where the error
        ' log is written.
        Dim log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/App_Data/ErrorLog.txt")
        ' The earlier length, or 0 when the file is absent, marks where this request's entries
        ' start.
        Dim before As Long = If(File.Exists(log), New FileInfo(log).Length, 0)
        ' Page carries no visittype parameter.
        Dim html As String = SignedInGet(Page)
        Assert.Contains("<div id=""PrintAreaDiv"" style=""display:block""> </div>", html)
        Dim added As String = File.ReadAllText(log).Substring(CInt(before))
        Assert.Contains("Method : loadChartinlist", added)
        Assert.Contains("/MRD/chartinlist_Printpreview.aspx?Fromdate=01/03/2026&Todate=31/03/2026", added)
    End Sub
End Class
