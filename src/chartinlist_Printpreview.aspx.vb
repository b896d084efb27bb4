' Renders a printable list of pending chart-in records. On the first request the page checks the
' session, then loads an HTML template from the site's html folder and fills in its placeholders.
' The date range comes from the Fromdate and Todate query values, and the hospital code comes from
' session state. The row limit and whether the MRD number column appears come from the MRD
' settings. The pending rows become an HTML table that replaces the [Details] placeholder, and the
' finished markup is written into PrintAreaDiv.
Option Explicit On
Imports System.Web
Imports System.Web.UI
Imports System.Data.SqlClient
Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Linq
Imports System.Text
Imports System.Web.UI.WebControls
Imports System.IO

Public Class MRD_chartinlist_Printpreview
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents Head1 As System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents spTitle As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents imgPrint As System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents PrintAreaDiv As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divPeriod As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents frmPrintPreview As System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' The report is built only on the initial request; postbacks do not rebuild it.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Dim gen As New GenFunction
            gen.CheckSession()
            loadChartinlist()
        End If
    End Sub
    Private Sub loadChartinlist()
        Dim html As String = ""
        Dim gen As New GenFunction
        Try
            Dim templateFolder As String = Server.MapPath("~") + "\html\"
            Dim SelectedTemplate As New FileInfo(templateFolder + "chartinlist.htm")
            Dim reader As StreamReader = SelectedTemplate.OpenText()
            ' The template text is HTML-decoded before substitution, so encoded entities in the
            ' file become literal characters in the output.
            html = Server.HtmlDecode(reader.ReadToEnd())
            reader.Close()
            Dim fromDate As Date
            ' Both query dates must be in day/month/year order, so 03/04 means the third of April.
            gen.ConvertToDate(Request("Fromdate"), fromDate, "dd/MM/yyyy")
            Dim ToDate As Date
            gen.ConvertToDate(Request("Todate"), ToDate, "dd/MM/yyyy")
            Dim Bll As New MRDChartInListBLL
            Dim dt As New DataTable
            Dim sb As New StringBuilder
            Dim j As Integer = 0

            Dim settings As MRDSettingsDto
            Dim settingsBll As New MRDSettingsBLL

            settings = settingsBll.GetMRDSettngs()

            ' If visittype is absent from the request, ToString throws, and the catch below logs
            ' the error instead of rendering a report.
            dt = Bll.GetPendingChartinList(fromDate, ToDate, Session("HoCode"), settings.ChartListCount, Request("visittype").ToString)

            ' With no rows, the [StartDate] and [EndDate] placeholders are left in the template
            ' and [Details] becomes an empty string.
            If dt.Rows.Count > 0 Then
                html = html.Replace("[StartDate]", fromDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture))
                html = html.Replace("[EndDate]", ToDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture))

                gen.HospitalInformation(html, "")

                sb.AppendLine("<table class='TableData' style='width:100%;border: 1px solid gray;overflow:scroll;'>")
                sb.AppendLine("<tr style='border-bottom: 1px solid gray;'>")
                sb.AppendLine("<th class='TableHead' align='left' style='width:20px;font-weight:bold;'>Sl#</th>")
                sb.AppendLine("<th class='TableHead' align='left' style='width:auto; font-weight:bold;'>Chart Out Date</th>")
                sb.AppendLine("<th class='TableHead' align='left' style='font-weight:bold;' >Type</th>")
                sb.AppendLine("<th class='TableHead' align='left' style='font-weight:bold;' >PatientID</th>")
                ' The MRD No header and its cell in the row loop are both gated by the same flag,
                ' which keeps the header and row column counts equal. Any change to one must be
                ' made to the other.
                If settings.MrdNoRights = True Then
                    sb.AppendLine("<th class='TableHead' align='left' style='font-weight:bold;' >MRD No</th>")
                End If
                sb.AppendLine("<th class='TableHead' align='left' style='font-weight:bold;' >Patient Name</th>")
                sb.AppendLine("<th class='TableHead' align='left' style='font-weight:bold;'>Gender</th>")
                sb.AppendLine("<th class='TableHead' align='left' style='font-weight:bold;'>Age</th>")
                sb.AppendLine("<th class='TableHead' align='left' style='font-weight:bold;'>Doctor</th>")
                sb.AppendLine("</tr>")
                For Each dr As DataRow In dt.Rows
                    ' j gives a 1-based serial number, so the third row shows 3.
                    j = j + 1
                    sb.AppendLine("<tr>")
                    sb.AppendLine("<td class='TableData'>" & j & "</td>")
                    Dim CHOUtDate As Date
                    ' CHD_OUT is parsed with a 12-hour pattern that includes AM/PM, then written
                    ' back in the same pattern. The output uses the current culture, not the
                    ' invariant culture used for the header dates.
                    gen.ConvertToDate(CStr(dr("CHD_OUT")), CHOUtDate, "dd/MM/yyyy hh:mm:ss tt")
                    sb.AppendLine("<td class='TableData' style='height:20px; width:auto;'>" & CHOUtDate.ToString("dd/MM/yyyy hh:mm:ss tt") & "</td>")
                    ' Database text is HTML-encoded, so values containing characters such as < or
                    ' & display literally instead of changing the table markup.
                    sb.AppendLine("<td class='TableData'>" & HttpUtility.HtmlEncode(dr("CTYPE").ToString) & "</td>")
                    sb.AppendLine("<td class='TableData'>" & HttpUtility.HtmlEncode(dr("pt_no").ToString) & "</td>")
                    If settings.MrdNoRights = True Then
                        sb.AppendLine("<td class='TableData'>" & HttpUtility.HtmlEncode(dr("PTC_MRDSERNO").ToString) & "</td>")
                    End If
                    sb.AppendLine("<td class='TableData'>" & HttpUtility.HtmlEncode(dr("ptName").ToString) & "</td>")
                    sb.AppendLine("<td class='TableData'>" & HttpUtility.HtmlEncode(dr("ptSex").ToString) & "</td>")
                    sb.AppendLine("<td class='TableData'>" & HttpUtility.HtmlEncode(dr("ptAge").ToString) & "</td>")
                    sb.AppendLine("<td class='TableData'>" & HttpUtility.HtmlEncode(dr("doc_name").ToString) & "</td>")
                Next
                sb.AppendLine("   </table>")

            End If
            ' This step runs even when no rows were found, so the [Details] token never reaches
            ' the output.
            html = html.Replace("[Details]", sb.ToString)
            PrintAreaDiv.InnerHtml = html
        Catch ex As Exception
            ' The log records the method name, the message and the requested URL. The exception is
            ' not rethrown, so PrintAreaDiv keeps its markup-defined content.
            gen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
End Class
