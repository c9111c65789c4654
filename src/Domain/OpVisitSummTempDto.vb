Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' One field of a department's outpatient visit summary, as the template screen saves it.
    ''' OtnSlno 0 is a new field.
    ''' </summary>
    Public Class OpVisitSummTempDto
        Public Property OtnSlno As Integer
        Public Property ClmnName As String
        Public Property DpCode As String
        Public Property Description As String
        Public Property DisplayDesc As String
        Public Property SortOrder As Integer
        Public Property CntrlType As String
        Public Property TextType As String
        Public Property OldClmnName As String
    End Class
End Namespace
