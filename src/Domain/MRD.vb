Imports Cylaza.Sysatro.CAS.Core

Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>The MRD department's settings.</summary>
    Public Class MRDSettingsDto
        Public Property ChartListCount As Integer
        Public Property MrdNoRights As Boolean
    End Class

    Public Class MRDSettingsBLL
        ''' <summary>Reads the MRD settings row.</summary>
        Public Function GetMRDSettngs() As MRDSettingsDto
            Dim row As DataRow = GenFunction.Query("SELECT chart_list_count, mrd_no_rights FROM mrd_settings").Rows(0)
            Return New MRDSettingsDto With {.ChartListCount = CInt(row("chart_list_count")), .MrdNoRights = CBool(row("mrd_no_rights"))}
        End Function
    End Class

    Public Class MRDChartInListBLL
        ''' <summary>
        ''' The charts of the hospital and visit type taken out from fromDate to toDate (whole days) and not yet
        ''' returned, oldest first, at most count rows; CHD_OUT is text in "dd/MM/yyyy hh:mm:ss tt" form.
        ''' </summary>
        Public Function GetPendingChartinList(ByVal fromDate As Date, ByVal toDate As Date, ByVal hoCode As String, ByVal count As Integer, ByVal visitType As String) As DataTable
            Return GenFunction.Query("SELECT DATE_FORMAT(m.out_at, '%d/%m/%Y %h:%i:%s %p') AS CHD_OUT, m.visit_type AS CTYPE, p.pt_no," &
                " p.mrd_serno AS PTC_MRDSERNO, p.name AS ptName, p.sex AS ptSex, TIMESTAMPDIFF(YEAR, p.dob, CURDATE()) AS ptAge, d.name AS doc_name" &
                " FROM chart_movement m JOIN patient p ON p.pt_no = m.pt_no LEFT JOIN doctor d ON d.doc_id = m.doc_id" &
                " WHERE m.ho_code = @p0 AND m.visit_type = @p1 AND m.in_at IS NULL AND m.out_at >= @p2 AND m.out_at < @p3" &
                " ORDER BY m.out_at LIMIT @p4", hoCode, visitType, fromDate.Date, toDate.Date.AddDays(1), count)
        End Function
    End Class
End Namespace
