Namespace Cylaza.Sysatro.CAS.Core
    Public Class DischargeSummaryBLL
        ''' <summary>Every department, with DP_CODE and DPC_DESC.</summary>
        Public Function GetDepartment() As DataTable
            Return GetTable("SELECT dp_code AS ""DP_CODE"", dpc_desc AS ""DPC_DESC"" FROM department ORDER BY dpc_desc")
        End Function

        ''' <summary>The doctor's dp_code; no rows for an absent or unknown doctor code.</summary>
        Public Function GetDepartmentCode(ByVal doctorCode As String) As DataTable
            Return GetTable("SELECT dp_code FROM doctor WHERE do_code = @p0", doctorCode)
        End Function
    End Class
End Namespace
