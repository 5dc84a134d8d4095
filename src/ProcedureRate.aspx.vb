Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class FrontDesk_ProcedureRate
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Helper instance that every handler on the page uses to register client script and to write
    ''' to the log file.
    ''' </summary>
    Dim _genFunction As New GenFunction

    ''' <summary>
    ''' Resets to the first page before searching, so a new set of criteria does not open on a page
    ''' index that the new result may not have.
    ''' </summary>
    Protected Sub btnProcedureSearch_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProcedureSearch.Click
        grdProcedureSearch.PageIndex = 0
        ProcedureSearch()

    End Sub

    ''' <summary>
    ''' Puts every filter back to its initial state: text and category empty, all type boxes
    ''' unchecked, the scheme panel hidden with its list emptied, and OP selected. It matches
    ''' btnClear except that it does not hide divdemmy or fade DivPatInfo.
    ''' </summary>
    Protected Sub btnexit_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.ServerClick

        _genFunction.RunScript(Me, "$('#SearchListDiv').hide();", True)
        grdProcedureSearch.DataSource = Nothing
        grdProcedureSearch.DataBind()
        txtPocedure.Value = ""
        cmbCategory.SelectedIndex = 0
        chkDocProcedure.Checked = False
        chkLab.Checked = False
        chkOthers.Checked = False
        chkRadiology.Checked = False
        chkRegANDCon.Checked = False
        chkScheme.Checked = False
        divScheme.Style.Add("display", "none")
        cmbScheme.DataSource = Nothing
        cmbScheme.DataBind()

        chkIP.Checked = False
        chkOP.Checked = True
        txtPocedure.Focus()

    End Sub

    ''' <summary>
    ''' Builds a jQuery snippet for divMessage. An empty message clears and hides the div. Any other
    ''' message is written into the div and shown, and it fades out after 6000 ms unless bAutoHide
    ''' is False.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)

        Dim sScript As String = Nothing
        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"

        Else
            sScript = "$('#divMessage').html('" & sMessage & "');" & "$('#divMessage').show();"
            If bAutoHide Then
                sScript &= "$('#divMessage').delay(6000).fadeOut('slow');"
            End If
        End If
        ' The key joins a timestamp and Rnd, so two calls in the same request register two
        ' separate blocks instead of being treated as one duplicate key.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, Date.Now.ToString("yyyyMMddHHmmss") & Rnd(500), sScript, True)

    End Sub

    ''' <summary>
    ''' Turns the form into four arguments for GetPRrocedureRateFD: WhereClause (fragments that each
    ''' start with "AND"), ServiceType (a list of quoted codes), IPOP ("IP" or "OP") and Scheme ("Y"
    ''' or "N"). It then binds the result to the grid or shows a warning. The search, paging and
    ''' export handlers all call it and share the grid's PageIndex and AllowPaging.
    ''' </summary>
    Private Sub ProcedureSearch()
        Dim SettingsBLLIns As New SettingsBLL()
        Dim WhereClause As String = ""
        Dim ServiceType As String = ""
        Dim dtProcedureDetails As New DataTable
        Dim IPOP As String = ""
        Dim Scheme As String = ""
        Try

            If (txtPocedure.Value.Trim().Length > 0) Then
                ' The text is upper-cased for the LIKE match, and single quotes are doubled so the
                ' value stays inside the SQL literal.
                WhereClause &= "AND  PRODESCRIPTION.PDC_DESC LIKE '%" & txtPocedure.Value.Trim().ToUpper().Replace("'", "''") & "%'  "
            End If
            If (cmbCategory.Value.Trim().Length > 0) Then
                WhereClause &= "AND  UPPER(PRODESCRIPTION.PC_CODE)= '" & cmbCategory.Value.Trim().ToUpper().Replace("'", "''") & "'  "
            End If

            ' Each checked box adds its codes with a trailing comma. For example, Doc and Lab
            ' checked give "'D',  'L',  ", and the trailing separator is passed on as it is. With
            ' nothing checked, ServiceType stays empty.
            If (chkDocProcedure.Checked = True) Then
                ServiceType &= "'D',  "
            End If
            If (chkOthers.Checked = True) Then
                ServiceType &= "'O','P','A','T',  "
            End If
            If (chkLab.Checked = True) Then
                ServiceType &= "'L',  "
            End If
            If (chkRadiology.Checked = True) Then
                ServiceType &= "'R',  "
            End If
            If (chkRegANDCon.Checked = True) Then
                ServiceType &= "'V',  "
            End If

            ' chkIP decides the mode; anything else counts as OP, the default that Clear and Exit
            ' restore.
            If (chkIP.Checked = True) Then
                IPOP = "IP"
            Else
                IPOP = "OP"
            End If

            ' Scheme becomes "Y" whenever the box is checked, even with no scheme chosen. A code
            ' filter is added only when a scheme is selected, and the selected mode decides
            ' whether it goes on SchemeIP or SchemeOP.
            If (chkScheme.Checked = True) Then
                Scheme = "Y"
                If (cmbScheme.Value.Trim().Length > 0) Then
                    If (chkIP.Checked = True) Then
                        WhereClause &= "AND  UPPER(SchemeIP.SC_CODE)= '" & cmbScheme.Value.Trim().ToUpper().Replace("'", "''") & "'  "
                    Else
                        WhereClause &= "AND  UPPER(SchemeOP.SC_CODE)= '" & cmbScheme.Value.Trim().ToUpper().Replace("'", "''") & "'  "
                    End If

                End If
            Else
                Scheme = "N"
            End If



            ' Trims the clause and removes a trailing " AND" or " OR" if one is there. The leading
            ' "AND" of the first fragment stays.
            WhereClause = WhereClause.Trim()
            If Strings.Right(WhereClause.ToUpper(), 4) = " AND" Then
                WhereClause = WhereClause.Substring(0, WhereClause.Length - 4)
            ElseIf Strings.Right(WhereClause.ToUpper(), 3) = " OR" Then
                WhereClause = WhereClause.Substring(0, WhereClause.Length - 3)
            End If
            dtProcedureDetails = SettingsBLLIns.GetPRrocedureRateFD(WhereClause, ServiceType, IPOP, Scheme)
            ' A Nothing result and a zero-row result are handled the same way: the grid is
            ' unbound, the list is hidden and a warning is shown, so a stale page never stays
            ' visible.
            If IsNothing(dtProcedureDetails) Then
                grdProcedureSearch.DataSource = Nothing
                grdProcedureSearch.DataBind()
                _genFunction.RunScript(Me, "$('#PatientSearch').show();$('#divdemmy').hide();", True)
                _genFunction.RunScript(Me, "$('#SearchListDiv').hide();", True)
                _genFunction.RunScript(Me, "ShowError('Warning','No procedures found in a given criteria');", False)
                Return
            End If
            If (dtProcedureDetails.Rows.Count = 0) Then
                grdProcedureSearch.DataSource = Nothing
                grdProcedureSearch.DataBind()
                _genFunction.RunScript(Me, "$('#PatientSearch').show();$('#divdemmy').hide();", True)
                _genFunction.RunScript(Me, "$('#SearchListDiv').hide();", True)
                _genFunction.RunScript(Me, "ShowError('Warning','No procedures found in a given criteria');", False)
                Return
            End If
            ' hidHeight comes from the client. Val returns 0 for text that is not numeric, so the
            ' default page size is kept unless the value is above 1. For example, "12.6" sets a
            ' page size of 13.
            If Val(hidHeight.Value) > 1 Then
                grdProcedureSearch.PageSize = CInt(Val(hidHeight.Value))
            End If
            grdProcedureSearch.DataSource = dtProcedureDetails
            grdProcedureSearch.DataBind()
            _genFunction.RunScript(Me, "$('#SearchListDiv').show();", True)

            _genFunction.RunScript(Me, "$('#PatientSearch').show();$('#divdemmy').show();", True)



        Catch ex As Exception
            ' On failure, the table is disposed, the method name and raw URL are logged, and a
            ' generic warning is shown.
            dtProcedureDetails.Dispose()
            _genFunction.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFunction.RunScript(Me, "ShowError('Warning','Failed to search procedure rates');", False)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the first load only. hiddecimalcount is filled from the first HospitalDto that
    ''' Retrieve returns. The category list gets a "--Select--" entry with an empty value at index
    ''' 0, so picking it adds no category filter. SetSchemeView hides the scheme panel at the start.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            txtPocedure.Focus()
            Dim SettingsBLLIns As New SettingsBLL()
            Dim dtCategory As DataTable
            Dim HospitalDtoIns As New HospitalDto()
            Dim HospitalBLLIns As New HospitalBLL()
            Dim CriteriaIns As New Criteria()
            HospitalDtoIns = HospitalBLLIns.Retrieve(CriteriaIns)(0)
            hiddecimalcount.Value = CStr(HospitalDtoIns.HospitalDecimal)
            Dim litem As New ListItem("--Select--", "")
            dtCategory = SettingsBLLIns.GetProcedureCategory()
            cmbCategory.DataSource = dtCategory
            cmbCategory.DataTextField = "PCC_DESC"
            cmbCategory.DataValueField = "PC_CODE"
            cmbCategory.DataBind()
            cmbCategory.Items.Insert(0, litem)
            SetSchemeView()
        End If
    End Sub

    ''' <summary>
    ''' Reruns the full search for the new page, because the grid is bound again from a fresh
    ''' DataTable each time and no table is kept between postbacks.
    ''' </summary>
    Protected Sub grdProcedureSearch_PageIndexChanging(ByVal sender As Object, _
                                       ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grdProcedureSearch.PageIndexChanging
        grdProcedureSearch.PageIndex = e.NewPageIndex
        ProcedureSearch()


    End Sub

    ''' <summary>
    ''' Turns paging off and searches again so the grid holds every row. It renders only the grid's
    ''' HTML, sends it as an .xls attachment, and then suppresses the rest of the page output.
    ''' </summary>
    Protected Sub btnExportExcel_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportExcel.ServerClick
        Try
            Response.Clear()
            Response.Buffer = True
            Response.AddHeader("content-disposition", _
             "attachment;filename=ProcedureSearchResult.xls")
            Response.Charset = ""
            Response.ContentType = "application/vnd.ms-excel"
            Dim sw As New StringWriter()
            Dim hw As New HtmlTextWriter(sw)
            grdProcedureSearch.AllowPaging = False
            ProcedureSearch()
            grdProcedureSearch.RenderControl(hw)
            Response.Output.Write(sw.ToString())
            Response.Flush()
            Response.SuppressContent = True
            HttpContext.Current.ApplicationInstance.CompleteRequest()
        Catch ex As Exception
            _genFunction.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets every filter like Exit does, and also hides divdemmy and fades DivPatInfo out.
    ''' </summary>
    Protected Sub btnClear_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.ServerClick
        _genFunction.RunScript(Me, "$('#SearchListDiv').hide();$('#divdemmy').hide();", True)
        grdProcedureSearch.DataSource = Nothing
        grdProcedureSearch.DataBind()
        txtPocedure.Value = ""
        cmbCategory.SelectedIndex = 0
        chkDocProcedure.Checked = False
        chkLab.Checked = False
        chkOthers.Checked = False
        chkRadiology.Checked = False
        chkRegANDCon.Checked = False
        chkScheme.Checked = False

        divScheme.Style.Add("display", "none")
        cmbScheme.DataSource = Nothing
        cmbScheme.DataBind()

        chkIP.Checked = False
        chkOP.Checked = True
        txtPocedure.Focus()

        _genFunction.RunScript(Me, " $('#DivPatInfo').fadeOut(1000);", False)
    End Sub

    ''' <summary>
    ''' This empty override lets the export call RenderControl on the grid outside the server form;
    ''' without it, ASP.NET throws during that render.
    ''' </summary>
    Public Overrides Sub VerifyRenderingInServerForm(ByVal control As System.Web.UI.Control)
    End Sub


    ''' <summary>
    ''' Cell 5 is shown only in IP mode, and cell 4 only when the scheme box is checked. Rows with a
    ''' single cell, such as an empty-data row, are skipped. Any exception, such as a row with fewer
    ''' than six cells, is ignored so binding continues.
    ''' </summary>
    Protected Sub grdProcedureSearch_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grdProcedureSearch.RowDataBound
        Try

            Dim colCount As Int32 = e.Row.Cells.Count
            If colCount > 1 Then
                If (chkIP.Checked = True) Then
                    e.Row.Cells(5).Visible = True


                Else
                    e.Row.Cells(5).Visible = False

                End If

                If (chkScheme.Checked = True) Then
                    e.Row.Cells(4).Visible = True

                Else
                    e.Row.Cells(4).Visible = False

                End If


            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Called when the scheme box changes, to show and fill the scheme list or to hide and empty
    ''' it.
    ''' </summary>
    Protected Sub chkScheme_change(sender As Object, e As EventArgs) Handles chkScheme.CheckedChanged
        Call SetSchemeView()
    End Sub

    ''' <summary>
    ''' When the box is checked, loads the schemes with an empty-string argument, binds them as
    ''' SCHEMENAME/SCHEMECODE with a blank-valued "--Select--" entry first, and shows the panel.
    ''' When it is unchecked, hides the panel and empties the list.
    ''' </summary>
    Sub SetSchemeView()

        Dim litem As New ListItem("--Select--", "")
        Dim dtScheme As New DataTable
        Dim SettingsBLLIns As New SettingsBLL()

        If (chkScheme.Checked) Then
            dtScheme = SettingsBLLIns.GetSchemeforpatedit("")
            cmbScheme.DataSource = dtScheme
            cmbScheme.DataTextField = "SCHEMENAME"
            cmbScheme.DataValueField = "SCHEMECODE"

            cmbScheme.DataBind()
            cmbScheme.Items.Insert(0, litem)
            divScheme.Style.Add("display", "block")
        Else
            divScheme.Style.Add("display", "none")
            cmbScheme.DataSource = Nothing

            cmbScheme.DataBind()


        End If
    End Sub

End Class
