Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain

''' <summary>
''' Tests OpVisitSummaryBLL and DischargeSummaryBLL directly against the seeded table, checking both
''' the returned values and the rows that end up stored.
''' </summary>
Public Class BllTests
    Private ReadOnly _opBLL As New OpVisitSummaryBLL

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from the four seeded rows,
    ''' SlNo 1 to 4.
    ''' </summary>
    Public Sub New()
        TestDb.Seed()
    End Sub

    <Fact>
    Public Sub ListIsInSortOrderWithControlTypeText()
        Dim list = _opBLL.GetOpSumTemp("GMED", "", "", "").Rows.Cast(Of DataRow).Concat(_opBLL.GetOpSumTemp("CARD", "", "", "").Rows.Cast(Of DataRow))
        ' The GMED rows come first, ordered by sort order rather than SlNo, so Pulse (SlNo 2, sort
        ' 1) leads; CntrlDesc turns NM into Number and TA into Text Area.
        Assert.Equal({"2 Pulse Number", "1 Chest Pain Text Area", "3 Next Visit Date Selection", "4 Remarks Normal Text"},
                     list.Select(Function(row) row("SlNo") & " " & row("OTC_DESC") & " " & row("CntrlDesc")))
    End Sub

    <Fact>
    Public Sub SlnoZeroInsertsAndAnyOtherUpdatesThatRow()
        Dim field As New OpVisitSummTempDto With {.OtnSlno = 0, .ClmnName = "OPC_GROWTH", .DpCode = "PAED", .Description = "Growth",
            .DisplayDesc = "Growth", .SortOrder = 1, .CntrlType = "NT", .TextType = "T", .OldClmnName = ""}
        Assert.True(_opBLL.SaveEditVisitSummTemp(field))
        ' SlNo 1 is GMED's Chest Pain, and the update also rewrites dp_code, so the Growth field
        ' moves that row to GMED while the SlNo 5 inserted row stays in PAED.
        field.OtnSlno = 1
        field.DpCode = "GMED"
        Assert.True(_opBLL.SaveEditVisitSummTemp(field))
        Assert.Equal({"Growth|OPC_GROWTH|NT", "Pulse|OPN_PULSE|NM"}, TestDb.Fields("GMED"))
        Assert.Equal({"Growth|OPC_GROWTH|NT"}, TestDb.Fields("PAED"))
        ' No row has SlNo 99, so the update changes 0 rows and the save reports False.
        field.OtnSlno = 99
        Assert.False(_opBLL.SaveEditVisitSummTemp(field))
    End Sub

    <Fact>
    Public Sub DeleteIsFalseWhenNoRowWent()
        ' Row 1 belongs to GMED, and the delete needs both SlNo and department to match.
        Assert.False(_opBLL.DeleteVisitSumTemp(1, "CARD"))
        Assert.True(_opBLL.DeleteVisitSumTemp(1, "GMED"))
        Assert.False(_opBLL.DeleteVisitSumTemp(1, "GMED"))
        Assert.Equal({"Pulse|OPN_PULSE|NM"}, TestDb.Fields("GMED"))
    End Sub

    <Fact>
    Public Sub CopyAndSearches()
        Assert.False(_opBLL.SearchDepDataExist("ORTH"))
        Assert.True(_opBLL.CopyDepTemplate("GMED", "ORTH"))
        Assert.True(_opBLL.SearchDepDataExist("ORTH"))
        Assert.Equal(TestDb.Fields("GMED"), TestDb.Fields("ORTH"))
        ' PAED has no fields, so the copy inserts nothing and returns False, even though ORTH's
        ' rows are not checked.
        Assert.False(_opBLL.CopyDepTemplate("PAED", "ORTH"))
        Assert.True(_opBLL.SearchColumnExist("OPN_PULSE"))
        ' The match is exact, so a prefix of a stored column name is not found.
        Assert.False(_opBLL.SearchColumnExist("OPN_PULS"))
    End Sub

    <Fact>
    Public Sub UnknownDoctorHasNoDepartment()
        Dim bll As New DischargeSummaryBLL
        ' Seed does not touch the doctor table, so this relies on the doctor rows already in the
        ' database.
        Assert.Equal("GMED", bll.GetDepartmentCode("D002").Rows(0)("dp_code"))
        Assert.Equal(0, bll.GetDepartmentCode("NOBODY").Rows.Count)
        ' Nothing is passed as NULL, and do_code = NULL matches no row.
        Assert.Equal(0, bll.GetDepartmentCode(Nothing).Rows.Count)
    End Sub
End Class
