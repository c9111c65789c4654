Imports Cylaza.Sysatro.CAS.Core

' The tests share the site's database, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestDb
    ''' <summary>
    ''' Empties the template table and puts back four fields (SlNo 1 to 4): GMED's Chest Pain (sort 2)
    ''' and Pulse (sort 1), CARD's Next Visit and Remarks. ORTH and PAED have none.
    ''' </summary>
    Public Sub Seed()
        DataAccess.Execute("TRUNCATE op_visit_summ_temp RESTART IDENTITY")
        DataAccess.Execute("INSERT INTO op_visit_summ_temp (dp_code, otc_desc, otc_displaydesc, otc_dbcolumnname, otn_sortorder, otc_ctrltype, otc_texttype) VALUES " &
            "('GMED', 'Chest Pain', 'Chest pain', 'OPC_CHESTPAIN', 2, 'TA', 'T'), ('GMED', 'Pulse', 'Pulse rate', 'OPN_PULSE', 1, 'NM', 'N'), " &
            "('CARD', 'Next Visit', 'Next visit', 'OPD_NEXTVISIT', 1, 'DT', 'D'), ('CARD', 'Remarks', 'Remarks', 'OPC_REMARKS', 2, 'NT', 'T')")
    End Sub

    ''' <summary>The department's fields as "description|column name|control type", in SlNo order.</summary>
    Public Function Fields(ByVal dpCode As String) As String()
        Return DataAccess.GetTable("SELECT otc_desc || '|' || otc_dbcolumnname || '|' || otc_ctrltype FROM op_visit_summ_temp WHERE dp_code = @p0 ORDER BY otn_slno", dpCode).
            Rows.Cast(Of DataRow).Select(Function(row) CStr(row(0))).ToArray()
    End Function
End Module
