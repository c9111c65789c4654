Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System.Web.Script.Serialization
Imports System.Web.Services
Imports System.Web.Configuration
Imports System.Web.UI
Imports System.Text.RegularExpressions

''' <summary>
''' Page for maintaining visit-summary template fields per department. It lists the fields for the
''' chosen department and saves new or edited fields. Deletes go through a page method, and a whole
''' field set can be copied to a department that has none.
''' </summary>
Public Class EMR_OpVissitSumTemplate
    Inherits System.Web.UI.Page

    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents updateProgress1 As Global.System.Web.UI.UpdateProgress
    Protected WithEvents CmbDept As Global.System.Web.UI.HtmlControls.HtmlSelect
    Protected WithEvents BtnShow As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtSortOrdr As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents CmbCntrlType As Global.System.Web.UI.HtmlControls.HtmlSelect
    Protected WithEvents hdnOtnSlno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnClmname As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtActTitle As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtReqTitle As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents BtnSave As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents hidepfrm As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidepto As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents RptrTemplist As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents CmbDeptFrom As Global.System.Web.UI.HtmlControls.HtmlSelect
    Protected WithEvents CmbDeptTo As Global.System.Web.UI.HtmlControls.HtmlSelect
    Protected WithEvents BtnTransfer As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divCopyTemp As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Logger used by the catch block of every instance handler; the shared web method creates its
    ''' own because it cannot reach this instance field.
    ''' </summary>
    Dim _genFun As New GenFunction

    ''' <summary>
    ''' Dropdowns and the grid are filled only on the first request, so a postback does not
    ''' overwrite the user's selections before the handlers read them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Only the main department list is preselected with the signed-in doctor's department;
            ' the two transfer lists start on the blank item.
            LoadDepartment(CmbDept, "Y")
            LoadDepartment(CmbDeptFrom)
            LoadDepartment(CmbDeptTo)
            LoadGrid()
        End If
    End Sub
    ''' <summary>
    ''' Binds the department list and appends a blank item. If DefaultDp is "Y", it selects the
    ''' department looked up for Session("doCode"), and leaves the selection unchanged when no row
    ''' is found. Otherwise it selects the blank item. Errors are logged, and the list keeps
    ''' whatever was bound before the failure.
    ''' </summary>
    Sub LoadDepartment(ByVal Cmbtype As System.Web.UI.HtmlControls.HtmlSelect, Optional ByVal DefaultDp As String = "N")
        Dim dt As New DataTable
        Dim _discBll As New DischargeSummaryBLL
        Try
            dt = _discBll.GetDepartment()
            Cmbtype.DataSource = dt
            Cmbtype.DataTextField = "DPC_DESC"
            Cmbtype.DataValueField = "DP_CODE"
            Cmbtype.DataBind()
            ' The blank item is appended after binding, so it is what the Value = "" assignment
            ' below selects.
            Cmbtype.Items.Add("")
            If DefaultDp = "Y" Then
                dt = _discBll.GetDepartmentCode(Session("doCode"))
                If dt.Rows.Count > 0 Then
                    Cmbtype.Value = dt.Rows(0)("dp_code")
                End If
            Else
                Cmbtype.Value = ""
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            dt.Dispose()
        Finally
            dt.Dispose()
            _discBll = Nothing
        End Try
    End Sub

    Protected Sub BtnShow_ServerClick(sender As Object, e As EventArgs) Handles BtnShow.ServerClick
        LoadGrid()
    End Sub
    ''' <summary>
    ''' Rejects the save unless all three mandatory fields are filled, then builds the template DTO
    ''' and saves it. On success it clears the client form and reloads the grid.
    ''' </summary>
    Protected Sub BtnSave_ServerClick(sender As Object, e As EventArgs) Handles BtnSave.ServerClick
        Dim visitsum As New OpVisitSummTempDto
        Dim _opBLL As New OpVisitSummaryBLL
        Try
            If txtActTitle.Value.Trim = "" Or txtReqTitle.Value.Trim = "" Or txtSortOrdr.Value.Trim = "" Then
                RunScript("ShowError('Warning','Fill all mandatory fields')")
                Exit Sub
            End If
            With visitsum
                ' Val turns an empty or zero hidden serial into 0, meaning a new field; a nonzero
                ' serial means an existing row is being edited.
                .OtnSlno = Val(hdnOtnSlno.Value)
                .ClmnName = getClmName(txtActTitle.Value.Trim)
                ' Only new fields are checked for clashes: "A" is appended until the lookup finds
                ' no existing column, e.g. OPC_BLOODPRESS, then OPC_BLOODPRESSA. Edits skip this
                ' check and also pass the previous name in OldClmnName.
                Do While .OtnSlno = 0 AndAlso _opBLL.SearchColumnExist(.ClmnName)
                    .ClmnName = .ClmnName & "A"
                Loop
                .DpCode = CmbDept.Value.Trim
                .Description = txtActTitle.Value.Trim
                .DisplayDesc = txtReqTitle.Value.Trim
                .SortOrder = Val(txtSortOrdr.Value)
                .CntrlType = CmbCntrlType.Value
                ' Maps the control type to a text type: DT gives D, NM gives N, and anything else
                ' gives T.
                .TextType = IIf(CmbCntrlType.Value = "DT", "D", IIf(CmbCntrlType.Value = "NM", "N", "T"))
                .OldClmnName = hdnClmname.Value

            End With
            If _opBLL.SaveEditVisitSummTemp(visitsum) Then
                RunScript("ShowSuccess();")
                RunScript("$('#BtnClear').click();")
                LoadGrid()
            Else
                RunScript("ShowError('Error','Failed To Save Visit Summary')")
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Rebinds the repeater to the templates of the department currently selected in CmbDept,
    ''' passing the other three filters as empty strings.
    ''' </summary>
    Private Sub LoadGrid()
        Try
            Dim dtlist As New DataTable
            Dim _opBLL As New OpVisitSummaryBLL
            dtlist = _opBLL.GetOpSumTemp(CmbDept.Value, "", "", "")
            RptrTemplist.DataSource = dtlist
            RptrTemplist.DataBind()
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds a column name from the title. With several space-separated words, each word loses its
    ''' digits and other non-letters and is cut to 5 characters before the words are joined; a
    ''' single word is only cleaned. The result is uppercased, cut to 15 characters and given a
    ''' prefix for the control type. Example: "Blood Pressure 2" with type NM gives Blood + Press +
    ''' empty, so OPN_BLOODPRESS.
    ''' </summary>
    Private Function getClmName(ByVal TxtName As String) As String

        Dim sNewDescText As String
        Dim sNewDesc As String
        Dim aDesc() As String = TxtName.Split(CChar(" "))
        Try
            If aDesc.Length > 1 Then
                For index As Integer = 1 To aDesc.Length
                    sNewDescText = Regex.Replace(aDesc(index - 1), "\d", "") 'To remove Numbers 
                    sNewDescText = Regex.Replace(sNewDescText, "[^a-zA-Z0-9\d]", "") 'To remove special charactera
                    ' A word that becomes empty after cleaning, such as "2", adds nothing to the
                    ' name.
                    sNewDescText = Left(sNewDescText, 5)
                    sNewDesc = sNewDesc & sNewDescText

                Next
            Else
                sNewDesc = Regex.Replace(aDesc(0), "\d", "") 'To remove Numbers 
                sNewDesc = Regex.Replace(sNewDesc, "[^a-zA-Z0-9\d]", "") 'To remove special charactera 
            End If
            ' The 15-character limit applies before the 4-character prefix, so names are at most
            ' 19 characters.
            Dim lclmnname As String = Left(sNewDesc.ToUpper, 15)
            ' The prefix follows the same control codes as TextType in the save handler: D for DT,
            ' N for NM and C otherwise.
            If CmbCntrlType.Value = "DT" Then
                sNewDesc = "OPD_" & lclmnname
            ElseIf CmbCntrlType.Value = "NM" Then
                sNewDesc = "OPN_" & lclmnname
            Else
                sNewDesc = "OPC_" & lclmnname
            End If
            Return sNewDesc
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Registers a script block that runs when the response, full or partial, reaches the browser.
    ''' The key joins the current second with a random number, so two calls in one request, like the
    ''' success and clear calls in the save handler, still get different keys.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            ' With addScriptTag the script is wrapped to run on document ready; every caller here
            ' uses the default False.
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub
    ''' <summary>
    ''' Page method called from client script with "Slno" and "Dpcode" keys, returning "Success",
    ''' "failure" or "Nodata" for the caller to branch on. A missing key raises an exception that is
    ''' logged and reported as "failure".
    ''' </summary>
    <WebMethod>
    Public Shared Function DeleteVisitSummTemp(ByVal paramData As Dictionary(Of String, String)) As String
        Dim _objopvis As New OpVisitSummaryBLL
        Dim result As Boolean
        Try
            ' A serial that Val reads as 0, including empty or non-numeric text, returns "Nodata"
            ' without calling the delete.
            If Val(paramData("Slno")) <> 0 Then
                result = _objopvis.DeleteVisitSumTemp(paramData("Slno"), paramData("Dpcode"))
                If result Then
                    Return "Success"
                Else
                    Return "failure"
                End If
            Else
                Return "Nodata"
            End If
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return "failure"
        End Try
    End Function


    ''' <summary>
    ''' Copies one department's templates to another only when both hidden department values are set
    ''' and differ, the source has template data and the target has none. Each failed check shows
    ''' its own warning, so no copy is attempted onto a target that already has data.
    ''' </summary>
    Protected Sub BtnTransfer_ServerClick(sender As Object, e As EventArgs) Handles BtnTransfer.ServerClick
        Dim _opBLL As New OpVisitSummaryBLL
        Try
            ' The departments come from the hidden fields, not from the CmbDeptFrom and CmbDeptTo
            ' selects.
            If hidepfrm.Value <> "" And hidepto.Value <> "" Then
                If hidepfrm.Value <> hidepto.Value Then
                    If _opBLL.SearchDepDataExist(hidepfrm.Value) Then
                        If Not _opBLL.SearchDepDataExist(hidepto.Value) Then
                            If _opBLL.CopyDepTemplate(hidepfrm.Value, hidepto.Value) Then
                                RunScript("ShowSuccess();")
                            Else
                                RunScript("ShowError('Error','Failed To Transfer')")
                            End If
                        Else
                            RunScript("ShowError('Warning','Data is  available in department to ,Use main screen for  Data editing')")
                        End If
                    Else
                        RunScript("ShowError('Warning','Data is not available in  department from')")
                    End If
                Else
                    RunScript("ShowError('Warning','Department from and department to should be different')")
                End If
            Else
                RunScript("ShowError('Warning','Select department from and department to')")
            End If


        Catch ex As Exception
            ' Any exception, including one from the copy itself, is only logged, and no message is
            ' shown to the user.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
End Class
