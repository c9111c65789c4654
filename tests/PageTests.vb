''' <summary>Each job of the screen, through the served page.</summary>
Public Class PageTests
    Private ReadOnly _page As Browser
    ''' <summary>
    ''' GMED's list rows in sort order; the first cell is not the SlNo (Pulse has SlNo 2 but shows
    ''' 1), and the last cell is empty once Rows strips its tags.
    ''' </summary>
    Private Shared ReadOnly DoctorsRows As String() = {"1|Pulse|Pulse rate|OPN_PULSE|1|Number|", "2|Chest Pain|Chest pain|OPC_CHESTPAIN|2|Text Area|"}

    Public Sub New()
        ' Seeding must happen before signing in, because the sign-in opens the page and its first
        ' list.
        TestDb.Seed()
        _page = New Browser("D002")
    End Sub

    <Fact>
    Public Sub OpenShowsTheDoctorsDepartment()
        ' D002's department is preselected; the trailing comma is an option with an empty value,
        ' which the two transfer lists select.
        Assert.Equal("CARD,*GMED,ORTH,PAED,", _page.Options("CmbDept"))
        Assert.Equal("CARD,GMED,ORTH,PAED,*", _page.Options("CmbDeptFrom"))
        Assert.Equal("CARD,GMED,ORTH,PAED,*", _page.Options("CmbDeptTo"))
        Assert.Equal(DoctorsRows, Browser.Rows(_page.Html))
    End Sub

    <Fact>
    Public Sub ShowListsTheChosenDepartment()
        Assert.Equal({"1|Next Visit|Next visit|OPD_NEXTVISIT|1|Date Selection|", "2|Remarks|Remarks|OPC_REMARKS|2|Normal Text|"},
                     Browser.Rows(_page.Click("BtnShow", "CmbDept", "CARD")))
    End Sub

    <Fact>
    Public Sub SaveAddsAFieldWithItsColumnName()
        ' There is no hdnOtnSlno, so this adds a new field.
        Dim newField As String() = {"txtActTitle", "Blood Pressure (Systolic) 2nd", "txtReqTitle", "BP", "txtSortOrdr", "3", "CmbCntrlType", "NM"}
        Dim reply As String = _page.Click("BtnSave", newField)
        Assert.Contains("ShowSuccess();", reply)
        Assert.Contains("$('#BtnClear').click();", reply)
        ' The column name is built from the title, prefixed OPN_ for a Number field.
        Assert.Equal(DoctorsRows.Concat({"3|Blood Pressure (Systolic) 2nd|BP|OPN_BLOODPRESSSYSTO|3|Number|"}), Browser.Rows(reply))
        _page.Click("BtnSave", newField)
        ' Saving the same title again appends A, then AA, so the column names stay distinct;
        ' Skip(2) passes over GMED's two seeded rows.
        _page.Click("BtnSave", newField)
        Assert.Equal({"Blood Pressure (Systolic) 2nd|OPN_BLOODPRESSSYSTO|NM", "Blood Pressure (Systolic) 2nd|OPN_BLOODPRESSSYSTOA|NM",
                      "Blood Pressure (Systolic) 2nd|OPN_BLOODPRESSSYSTOAA|NM"}, TestDb.Fields("GMED").Skip(2))

        ' A title of only a space counts as empty, and the control type is left out.
        reply = _page.Click("BtnSave", "txtActTitle", " ", "txtReqTitle", "BP", "txtSortOrdr", "3")
        Assert.Contains("ShowError('Warning','Fill all mandatory fields')", reply)
        ' The refused save stored nothing: 2 seeded rows plus 3 added.
        Assert.Equal(5, TestDb.Fields("GMED").Length)
    End Sub

    <Fact>
    Public Sub SaveChangesAnExistingField()
        ' SlNo 1 makes this an update, and the column name is rebuilt from the new title with OPD_
        ' for a date field.
        _page.Click("BtnSave", "hdnOtnSlno", "1", "hdnClmname", "OPC_CHESTPAIN", "txtActTitle", "Chest Pain Score", "txtReqTitle", "Pain", "txtSortOrdr", "5", "CmbCntrlType", "DT")
        Assert.Equal({"Chest Pain Score|OPD_CHESTPAINSCORE|DT", "Pulse|OPN_PULSE|NM"}, TestDb.Fields("GMED"))
    End Sub

    <Fact>
    Public Sub DeleteThroughThePageMethod()
        Assert.Equal("Success", _page.Delete("2", "GMED"))
        Assert.Equal({"Chest Pain|OPC_CHESTPAIN|TA"}, TestDb.Fields("GMED"))
        ' SlNo 0 is answered "Nodata" rather than attempting a delete.
        Assert.Equal("Nodata", _page.Delete("0", "GMED"))
        ' Row 2 is already gone, so nothing is deleted and the answer is "failure".
        Assert.Equal("failure", _page.Delete("2", "GMED"))
    End Sub

    <Fact>
    Public Sub TransferCopiesADepartmentsFields()
        Assert.Contains("ShowSuccess();", _page.Click("BtnTransfer", "hidepfrm", "GMED", "hidepto", "ORTH"))
        Assert.Equal(TestDb.Fields("GMED"), TestDb.Fields("ORTH"))
        Assert.Contains("'Select department from and department to'", _page.Click("BtnTransfer", "hidepfrm", "", "hidepto", "PAED"))
        Assert.Contains("'Department from and department to should be different'", _page.Click("BtnTransfer", "hidepfrm", "CARD", "hidepto", "CARD"))
        Assert.Contains("'Data is not available in  department from'", _page.Click("BtnTransfer", "hidepfrm", "PAED", "hidepto", "CARD"))
        ' ORTH holds the rows copied above, so this check depends on the first transfer running
        ' earlier in the test.
        Assert.Contains("'Data is  available in department to ,Use main screen for  Data editing'", _page.Click("BtnTransfer", "hidepfrm", "CARD", "hidepto", "ORTH"))
        ' The refused transfer to PAED added no rows.
        Assert.Empty(TestDb.Fields("PAED"))
    End Sub
End Class
