Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Web
Imports MySqlConnector

Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Shared helpers of the pages: the session check, date reading, the hospital's details and the error log.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>Sends a request whose session holds no hospital to the sign-in page.</summary>
        Public Sub CheckSession()
            If HttpContext.Current.Session("HoCode") Is Nothing Then
                HttpContext.Current.Response.Redirect("~/Login.aspx")
            End If
        End Sub

        ''' <summary>Reads the text exactly in the given format (invariant culture) into result.</summary>
        Public Sub ConvertToDate(ByVal value As String, ByRef result As Date, ByVal format As String)
            result = Date.ParseExact(value, format, CultureInfo.InvariantCulture)
        End Sub

        ''' <summary>Fills the hospital's placeholders of html; an empty hoCode means the signed-in hospital.</summary>
        Public Sub HospitalInformation(ByRef html As String, ByVal hoCode As String)
            If hoCode = "" Then hoCode = CStr(HttpContext.Current.Session("HoCode"))
            Dim dt As DataTable = Query("SELECT name, address FROM hospital WHERE ho_code = @p0", hoCode)
            If dt.Rows.Count = 0 Then Return
            html = html.Replace("[HospitalName]", HttpUtility.HtmlEncode(dt.Rows(0)("name").ToString))
            html = html.Replace("[HospitalAddress]", HttpUtility.HtmlEncode(dt.Rows(0)("address").ToString))
        End Sub

        ''' <summary>Appends a timestamped entry to the site's error log, App_Data/ErrorLog.txt.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal text1 As String, ByVal text2 As String)
            Dim folder As String = HttpContext.Current.Server.MapPath("~/App_Data")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), String.Format("{0:yyyy-MM-dd HH:mm:ss} {1}{2}{3}{2}{4} {5}{2}", Date.Now, message, Environment.NewLine, ex, text1, text2))
        End Sub

        ''' <summary>Runs a query on the site's database; values(i) is the parameter @pi.</summary>
        Friend Shared Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Using con As New MySqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString), cmd As New MySqlCommand(sql, con)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                con.Open()
                Dim dt As New DataTable
                dt.Load(cmd.ExecuteReader())
                Return dt
            End Using
        End Function
    End Class
End Namespace
