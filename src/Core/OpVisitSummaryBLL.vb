Imports Cylaza.Sysatro.CAS.Domain

Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' The fields of each department's outpatient visit summary, a row each in op_visit_summ_temp.
    ''' </summary>
    Public Class OpVisitSummaryBLL
        ' The columns of a field that a copy takes over as they are; an insert gives dp_code before them.
        Private Const FieldColumns As String = "otc_desc, otc_displaydesc, otc_dbcolumnname, otn_sortorder, otc_ctrltype, otc_texttype"

        ''' <summary>
        ''' The department's fields in sort order, with the text of their control type as CntrlDesc.
        ''' An empty slNo, columnName or controlType filters nothing.
        ''' </summary>
        Public Function GetOpSumTemp(ByVal dpCode As String, ByVal slNo As String, ByVal columnName As String, ByVal controlType As String) As DataTable
            Return GetTable("SELECT otn_slno AS ""SlNo"", otc_desc AS ""OTC_DESC"", otc_displaydesc AS ""OTC_DISPLAYDESC"", otc_dbcolumnname AS ""OTC_DBCOLUMNNAME"", " &
                "otn_sortorder AS ""OTN_SORTORDER"", otc_ctrltype AS ""OTC_CTRLTYPE"", " &
                "CASE otc_ctrltype WHEN 'TA' THEN 'Text Area' WHEN 'DT' THEN 'Date Selection' WHEN 'NM' THEN 'Number' WHEN 'NT' THEN 'Normal Text' END AS ""CntrlDesc"" " &
                "FROM op_visit_summ_temp WHERE dp_code = @p0 AND (@p1 = '' OR otn_slno::text = @p1) AND (@p2 = '' OR otc_dbcolumnname = @p2) AND (@p3 = '' OR otc_ctrltype = @p3) " &
                "ORDER BY otn_sortorder, otn_slno", dpCode, slNo, columnName, controlType)
        End Function

        Public Function SearchColumnExist(ByVal columnName As String) As Boolean
            Return GetTable("SELECT 1 FROM op_visit_summ_temp WHERE otc_dbcolumnname = @p0 LIMIT 1", columnName).Rows.Count > 0
        End Function

        ''' <summary>OtnSlno 0 inserts a field, any other updates that row. True when stored.</summary>
        Public Function SaveEditVisitSummTemp(ByVal visitSum As OpVisitSummTempDto) As Boolean
            Dim sql As String = "UPDATE op_visit_summ_temp SET dp_code = @p0, otc_desc = @p1, otc_displaydesc = @p2, otc_dbcolumnname = @p3, otn_sortorder = @p4, otc_ctrltype = @p5, otc_texttype = @p6 WHERE otn_slno = @p7"
            If visitSum.OtnSlno = 0 Then
                sql = "INSERT INTO op_visit_summ_temp (dp_code, " & FieldColumns & ") VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)"
            End If
            With visitSum
                Return Execute(sql, .DpCode, .Description, .DisplayDesc, .ClmnName, .SortOrder, .CntrlType, .TextType, .OtnSlno) > 0
            End With
        End Function

        Public Function DeleteVisitSumTemp(ByVal slNo As Integer, ByVal dpCode As String) As Boolean
            Return Execute("DELETE FROM op_visit_summ_temp WHERE otn_slno = @p0 AND dp_code = @p1", slNo, dpCode) > 0
        End Function

        Public Function SearchDepDataExist(ByVal dpCode As String) As Boolean
            Return GetTable("SELECT 1 FROM op_visit_summ_temp WHERE dp_code = @p0 LIMIT 1", dpCode).Rows.Count > 0
        End Function

        ''' <summary>Copies every field of fromDp to toDp. True when copied.</summary>
        Public Function CopyDepTemplate(ByVal fromDp As String, ByVal toDp As String) As Boolean
            Return Execute("INSERT INTO op_visit_summ_temp (dp_code, " & FieldColumns & ") " &
                "SELECT @p1, " & FieldColumns & " FROM op_visit_summ_temp WHERE dp_code = @p0 ORDER BY otn_slno", fromDp, toDp) > 0
        End Function
    End Class
End Namespace
