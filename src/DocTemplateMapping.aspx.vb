Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Reflection


Partial Public Class EMR_DocTemplateMapping
    Inherits System.Web.UI.Page
    Dim _genFun As GenFunction
    Public Sub New()
        _genFun = New GenFunction()
    End Sub

#Region "Form Load Events"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            _genFun.CheckSession()
            Me.lblTitle.InnerHtml = "Doctor wise Template"
            If Page.IsPostBack = False Then
                ' hidDoctor holds the doctor code across postbacks. loadTemplates, SaveMapping and
                ' the validation in the button handlers all read it, not the session.
                Me.hidDoctor.Value = Session("DoCode")
                Dim objCriteria As Criteria
                Dim objDoctorBLL As DoctorBLL = New DoctorBLL()
                Dim objDoctorDto As DoctorDto
                objCriteria = New Criteria()
                objCriteria.Add("DoCode", "=", Session("DoCode"), "")
                ' Takes the first doctor matching the session's DoCode. If nothing matches,
                ' indexing the empty result throws, and Page_Load has no handler around it.
                objDoctorDto = objDoctorBLL.Retrieve(objCriteria)(0)
                ' Converts the name to proper case, e.g. "DR ABC" becomes "Dr Abc".
                Me.txtDoctor.Value = StrConv(objDoctorDto.DocName, VbStrConv.ProperCase)

                'LoadTemplate
                loadTemplates()

            End If
        End If
        ' Runs on every request, not only the first, so the header and pager rows get their table
        ' sections even on postbacks where no DataBind raises grdtemplate_DataBound.
        Me.SetPager()
    End Sub
#End Region


#Region "RunScript"

    ''' <summary>
    ''' The script runs when the response reaches the browser. The key joins a second-resolution
    ''' timestamp with a random number, so several calls in one request each get their own key and
    ''' none is dropped as a duplicate registration.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String)
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub
#End Region

#Region "Load and Retrive Templates for Maping"
    ''' <summary>
    ''' Load temaplate of selected option(Group, Service)
    ''' </summary>
    Private Function loadTemplates() As Boolean
        ' Returns True even when nothing is bound because no doctor is set. It returns False only
        ' when retrieval or binding throws, after logging the error and showing a message.
        Dim objDoctempmap As TemplateMappingBLL
        Dim templatett As DataTable
        objDoctempmap = New TemplateMappingBLL
        templatett = New DataTable
        Try
            If hidDoctor.Value <> "" Then

                ' The visible text box is tested, but the hidden type code is what gets passed on.
                ' With no type entered, the grid binds the empty DataTable created above and shows
                ' no rows.
                If Me.txttemplateType.Value <> "" Then
                    templatett = objDoctempmap.Get_templatetforMapping(hidtemplatetype.Value, rbnmapingtype.SelectedValue, hidDoctor.Value)


                End If

                ' hidHeight sets the rows per page only when it is above 1. For example, "12"
                ' gives 12 rows, while "", "0" or "1" keep the grid's configured page size.
                If Val(hidHeight.Value) > 1 Then
                    grdtemplate.PageSize = Val(hidHeight.Value)
                End If
                grdtemplate.DataSource = templatett
                grdtemplate.DataBind()
            End If
            Return True
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Load Templates.');")
            Return False
        End Try
    End Function

#End Region

#Region "Btn Fav Click events"

    Protected Sub btnViewFavourites_Click(sender As Object, e As EventArgs) Handles btnViewFavourites.ServerClick
        ' Or evaluates both sides, and both the displayed name and the hidden code must be
        ' non-blank to pass.
        If Me.txtDoctor.Value.Trim = "" Or Me.hidDoctor.Value.Trim = "" Then
            RunScript("ShowError('Warning','Select a valid doctor');")
            Me.txtDoctor.Focus()
            Exit Sub
        End If
        ' Unlike btSave_Click, this check also requires the hidden template type code.
        If Me.txttemplateType.Value.Trim = "" Or Me.hidtemplatetype.Value.Trim = "" Then
            RunScript("ShowError('Warning','Select template type');")
            Me.txttemplateType.Focus()
            Exit Sub
        End If
        Me.loadTemplates()
        ' Hides the copy panel in case the user comes here from copy mode.
        Me.divCopy.Visible = False


    End Sub


#End Region


#Region "Btn Save Click event"

    ''' <summary>
    ''' Exceptions in this handler are only logged, with no message to the user. SaveMapping shows
    ''' its own success and failure messages.
    ''' </summary>
    Protected Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        Try
            If Me.txtDoctor.Value.Trim = "" Or Me.hidDoctor.Value.Trim = "" Then
                RunScript("ShowError('Warning','Select a valid doctor');")
                Me.txtDoctor.Focus()
                Exit Sub
            End If
            If Me.txttemplateType.Value.Trim = "" Then
                RunScript("ShowError('Warning','Select template type');")
                Me.txttemplateType.Focus()

                Exit Sub
            End If
            Me.SaveMapping()
            ' The grid is rebound whether or not the save succeeded.
            loadTemplates()

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
#End Region

#Region "Save Mapping"
    ''' <summary>
    ''' Builds one TemplateListDto per grid row, taking Y or N from that row's chkMark, plus one
    ''' shared TemplateMapingDto, and passes both to Save in SAVE mode. GridView.Rows holds only the
    ''' displayed page, so only that page's rows are sent. With an empty grid, Save receives an
    ''' empty list.
    ''' </summary>
    Public Function SaveMapping() As Boolean
        Dim temap As TemplateMappingBLL
        Dim tempParam As TemplateMapingDto
        Dim datatemp As List(Of TemplateListDto)
        Dim tmplRow As TemplateListDto
        Dim checktemp As HtmlInputCheckBox
        Try
            temap = New TemplateMappingBLL
            datatemp = New List(Of TemplateListDto)
            tempParam = New TemplateMapingDto
            For iR = 0 To Me.grdtemplate.Rows.Count - 1
                tmplRow = New TemplateListDto
                checktemp = grdtemplate.Rows(iR).FindControl("chkMark")


                ' These header values are reassigned on every pass but don't change inside the
                ' loop.
                tempParam.Do_Code = hidDoctor.Value.Trim
                tempParam.mode = Me.rbnmapingtype.SelectedValue
                tempParam.US_Code = Session("UserCode")
                tempParam.TTN_CODE = Me.hdnttncode.Value
                ' When the mapping type is "S", the row's hidtempcode goes into TMN_SLNO. For any
                ' other type it goes into TGN_CODE, and the other field stays unset.
                If Me.rbnmapingtype.SelectedValue = "S" Then
                    tmplRow.TMN_SLNO = DirectCast(grdtemplate.Rows(iR).FindControl("hidtempcode"), HtmlInputHidden).Value.Trim
                Else
                    tmplRow.TGN_CODE = DirectCast(grdtemplate.Rows(iR).FindControl("hidtempcode"), HtmlInputHidden).Value.Trim
                End If

                ' For example, three rows with only the second ticked give N, Y, N.
                tmplRow.SelectedFav = IIf(checktemp.Checked = True, "Y", "N")
                datatemp.Add(tmplRow)
            Next

            If temap.Save(datatemp, tempParam, "SAVE") = True Then
                RunScript("ShowSuccess();")
            Else
                RunScript("ShowError('Error','Failed to Save Doctor Mapping.');")
                Return False
            End If

            Return True

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Save Doctor Mapping.');")
            Return False
        End Try

    End Function
#End Region
#Region "Btn Copy Click event"

    ''' <summary>
    ''' Switches into copy mode. It clears the template type, the doctor and both copy selections,
    ''' empties the grid, shows the copy panel and hides Copy and Save. The jQuery calls repeat
    ''' these changes in the browser, so the page matches even where the client had changed values
    ''' itself.
    ''' </summary>
    Protected Sub btCopy_Click(sender As Object, e As EventArgs) Handles btCopy.Click
        Try
            Me.txttemplateType.Value = ""
            Me.hidtemplatetype.Value = ""
            RunScript("$('#txttemplateType,#hidtemplatetype').val('');")
            Dim dataTemp As New DataTable
            grdtemplate.DataSource = dataTemp
            grdtemplate.DataBind()
            hidCopyDocFrom.Value = String.Empty
            hidCopyDocTo.Value = String.Empty
            txtDoctor.Value = String.Empty
            hidDoctor.Value = String.Empty
            divCopy.Visible = True
            btCopy.Visible = False
            btSave.Visible = False
            RunScript("$('#btCopy,#btSave').hide();")
            RunScript("$('#divCopy,#divOverlayTransfer').show();")
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to copy.');")
        End Try
    End Sub
#End Region

#Region "Btn copy and save click event"
    ''' <summary>
    ''' Requires both a source and a target doctor. On a successful copy, the target becomes the
    ''' page's current doctor and copy mode ends.
    ''' </summary>
    Protected Sub btTrnsfer_Click(sender As Object, e As EventArgs) Handles btTrnsfer.Click
        Try
            If txtCopyDocFrom.Value.Trim = "" Or hidCopyDocFrom.Value.Trim = "" Then
                RunScript("ShowError('Warning','Select a valid doctor');")
                txtCopyDocFrom.Focus()
                Exit Sub
            End If
            If txtCopyDocTo.Value.Trim = "" Or hidCopyDocTo.Value.Trim = "" Then
                RunScript("ShowError('Warning','Select a valid doctor');")
                txtCopyDocTo.Focus()
                Exit Sub
            End If

            ' TemplateCopyAndSave is called without parentheses, which VB allows for a
            ' parameterless function, and its Boolean result is tested.
            If Me.TemplateCopyAndSave Then
                txtDoctor.Value = txtCopyDocTo.Value
                hidDoctor.Value = hidCopyDocTo.Value
                hidCopyDocFrom.Value = String.Empty
                hidCopyDocTo.Value = String.Empty
                txtCopyDocFrom.Value = String.Empty
                txtCopyDocTo.Value = String.Empty
                divCopy.Visible = False
                btCopy.Visible = True
                btSave.Visible = True
                RunScript("ShowSuccess();")
            Else
                ' On failure, clear() empties the grid, resets the template type and restores the
                ' Copy and Save buttons.
                RunScript("ShowError('Error','Items Cannot be Saved.');")
                clear()
            End If
            ' Whatever the outcome, Copy is shown again and the client-side copy panel and overlay
            ' are closed.
            btCopy.Visible = True
            RunScript("$('#divCopy,#divOverlayTransfer').hide();$('#btCopy,#btSave').show();")
        Catch ex As Exception

            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
#End Region

#Region "Template copy and save"
    ''' <summary>
    ''' Reads the source doctor's existing mappings, turns each row into a TemplateListDto marked Y,
    ''' and saves them all for the target doctor in COPY mode. DBNull columns become empty strings.
    ''' </summary>
    Public Function TemplateCopyAndSave() As Boolean
        Dim dtgetDocMapping As DataTable
        Dim tmplParam As TemplateMapingDto
        Dim lstTemplatelistdto As List(Of TemplateListDto)
        Dim tmplRow As TemplateListDto
        Dim objDocMaping As TemplateMappingBLL
        Try
            lstTemplatelistdto = New List(Of TemplateListDto)
            tmplParam = New TemplateMapingDto
            objDocMaping = New TemplateMappingBLL
            dtgetDocMapping = objDocMaping.GetDocMapforCopy(hidCopyDocFrom.Value)
            For iR = 0 To dtgetDocMapping.Rows.Count - 1
                tmplRow = New TemplateListDto
                tmplRow.TGN_CODE = IIf(IsDBNull(dtgetDocMapping.Rows(iR)("TGN_SLNO")) = True, "", dtgetDocMapping.Rows(iR)("TGN_SLNO"))
                tmplRow.TMN_SLNO = IIf(IsDBNull(dtgetDocMapping.Rows(iR)("TMN_SLNO")) = True, "", dtgetDocMapping.Rows(iR)("TMN_SLNO"))
                ' TTN_CODE is written to the shared parameter on each pass, so after the loop it
                ' holds the last row's value. With no rows it is never set, and Save gets an empty
                ' list.
                tmplParam.TTN_CODE = IIf(IsDBNull(dtgetDocMapping.Rows(iR)("TTN_CODE")) = True, "", dtgetDocMapping.Rows(iR)("TTN_CODE"))
                tmplRow.SelectedFav = "Y"
                lstTemplatelistdto.Add(tmplRow)

            Next
            ' mode is not set here as it is in SaveMapping. The "COPY" argument to Save names the
            ' operation.
            tmplParam.Do_Code = hidCopyDocTo.Value
            tmplParam.US_Code = Session("UserCode")
            Return objDocMaping.Save(lstTemplatelistdto, tmplParam, "COPY")
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Save Doctor Mapping.');")
            Return False
        End Try
    End Function
#End Region

#Region "Cancel Click event"
    Protected Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.ServerClick
        clear()

    End Sub
#End Region

    ''' <summary>
    ''' Returns the page to its normal view and always returns True. Template type and hdnttncode
    ''' are cleared before loadTemplates runs, so that call finds no type and the grid ends up
    ''' empty.
    ''' </summary>
    Public Function clear() As Boolean
        Dim datatbl As DataTable
        datatbl = New DataTable
        grdtemplate.DataSource = datatbl
        grdtemplate.DataBind()
        Me.divCopy.Visible = False
        Me.btCopy.Visible = True
        Me.btSave.Visible = True
        RunScript("$('#txttemplateType,#hidtemplatetype').val('');")
        RunScript("$('#btCopy,#btSave').show();")
        RunScript("$('#divCopy').hide();")
        Me.txttemplateType.Value = ""
        Me.hdnttncode.Value = ""
        ' Resets to the first page so the next bind doesn't start at a page index beyond the new
        ' data.
        grdtemplate.PageIndex = 0
        loadTemplates()
        Return True
    End Function
#Region "Grid Events"
    ''' <summary>
    ''' Runs after every bind. UseAccessibleHeader renders header cells as th, and the header and
    ''' top pager move into thead while the bottom pager moves into tfoot. The null checks cover
    ''' binds that produce no header or pager row.
    ''' </summary>
    Protected Sub grdtemplate_DataBound(sender As Object, e As System.EventArgs) Handles grdtemplate.DataBound
        Try
            Me.grdtemplate.UseAccessibleHeader = True
            If Not IsNothing(Me.grdtemplate.HeaderRow) Then
                Me.grdtemplate.HeaderRow.TableSection = TableRowSection.TableHeader
            End If
            If Not IsNothing(Me.grdtemplate.TopPagerRow) Then
                Me.grdtemplate.TopPagerRow.TableSection = TableRowSection.TableHeader
            End If

            If Not IsNothing(Me.grdtemplate.BottomPagerRow) Then
                Me.grdtemplate.BottomPagerRow.TableSection = TableRowSection.TableFooter
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' The grid keeps no data source between requests, so paging stores the new index and then
    ''' rebinds through loadTemplates.
    ''' </summary>
    Protected Sub grdtemplate_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grdtemplate.PageIndexChanging
        Try
            grdtemplate.PageIndex = e.NewPageIndex
            loadTemplates()
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same work as grdtemplate_DataBound, but applies it from Page_Load to rows rebuilt
    ''' from view state.
    ''' </summary>
    Private Sub SetPager()
        Try
            Me.grdtemplate.UseAccessibleHeader = True
            If Not IsNothing(Me.grdtemplate.HeaderRow) Then
                Me.grdtemplate.HeaderRow.TableSection = TableRowSection.TableHeader
            End If
            If Not IsNothing(Me.grdtemplate.TopPagerRow) Then
                Me.grdtemplate.TopPagerRow.TableSection = TableRowSection.TableHeader
            End If

            If Not IsNothing(Me.grdtemplate.BottomPagerRow) Then
                Me.grdtemplate.BottomPagerRow.TableSection = TableRowSection.TableFooter
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub


#End Region
End Class
