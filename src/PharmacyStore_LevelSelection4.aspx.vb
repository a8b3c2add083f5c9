' Lets a user choose a date range and tick categories and generics in two checkbox repeaters
' before pressing Show. On the first request both date boxes are set to today in dd/MM/yyyy and
' both repeaters are bound. Every request registers the DateFunction, SetDatatableGeneric and
' SetDatatable client scripts through GenFunction.RunScript. Show checks that the from date is not
' after the to date and that at least one category is ticked, warning through a client-side
' ShowError call otherwise, and then counts the ticked generics.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Imports System.Data
Imports System.Convert
Imports System.Reflection.MethodBase
Imports System.Web
Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.VisualBasic.Strings
Imports System.Web.SessionState
Imports System.Web.Profile
Imports ASP
Imports Cylaza.Mediware.CAS.Domain

Public Class PharmacyStore_LevelSelection4
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents updateProgress1 As Global.System.Web.UI.UpdateProgress
    Protected WithEvents rptGeneric As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents rptCategory As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents txtFromDate As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents chkSelectAllGeneric1 As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents txtToDate As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents chkSelectAll1 As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents btnShow As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnReset As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnCancel As Global.System.Web.UI.WebControls.Button
    Protected WithEvents hdnGencode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnCatcode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents divReorderUpdation As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Private _DtList As New DataTable
    Private _genFun As New GenFunction
    Private _PharmacyStoreBLL As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL

    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The session check runs first, ahead of the date script and any binding, on every
            ' request.
            Call _genFun.CheckSession()
            Call _genFun.RunScript(Me, "DateFunction();", True)
            ' Binding happens only on the first request. On postback the repeaters are rebuilt
            ' from view state, so the boxes the user ticked are still readable in
            ' Showselectionprocess, and rebinding here would lose them.
            If Not IsPostBack Then
                txtFromDate.Text = New GenFunction().GetDateString(Date.Now, "dd/MM/yyyy")
                txtToDate.Text = New GenFunction().GetDateString(Date.Now, "dd/MM/yyyy")
                FillGeneric()
                FillCategory()
            End If
        Catch ex As Exception
            ' The exception is logged with the method name and raw URL and is not rethrown, so the
            ' page still renders.
            Call New GenFunction().AddToLogFile("Method : " + GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl(), ex, "", "")
        End Try
        ' These calls sit outside the Try, so the table scripts are registered even when loading
        ' or binding failed.
        Call _genFun.RunScript(Me, "SetDatatableGeneric();", True)
        Call _genFun.RunScript(Me, "SetDatatable();", True)
    End Sub

    Private Sub FillCategory()
        Dim dtCategory As New DataTable
        Try
            ' An empty string is passed as the filter argument, and the result is bound as
            ' returned.
            dtCategory = New Cylaza.Mediware.CAS.Domain.MedicineBLL().GetMedCategory("")
            ' With no rows the repeater is never bound and renders empty, and this extra
            ' SetDatatable registration is skipped.
            If dtCategory.Rows.Count > 0 Then
                Call _genFun.RunScript(Me, "SetDatatable();", True)
                rptCategory.DataSource = dtCategory
                rptCategory.DataBind()
            End If
        Catch ex As Exception
            Call _genFun.AddToLogFile("Method : " + GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl(), ex, "", "")
        End Try
    End Sub

    Private Sub FillGeneric()
        Dim dtGeneric As New DataTable
        Try
            dtGeneric = New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL().GetGenericDetails("")
            If dtGeneric.Rows.Count > 0 Then
                ' Holds the full description for rows whose visible text is shortened, and stays
                ' empty for the rest.
                dtGeneric.Columns.Add("title")
                For Each dr As DataRow In dtGeneric.Rows
                    ' Descriptions are proper-cased before measuring. A 40-character one keeps its
                    ' full text in title and shows its first 27 characters plus "...", 30 in all.
                    ' One of 30 characters or fewer is only proper-cased.
                    If Len(StrConv(dr("CMC_DESC"), VbStrConv.ProperCase)) > 30 Then
                        dr("title") = StrConv(dr("CMC_DESC"), VbStrConv.ProperCase)
                        dr("CMC_DESC") = Microsoft.VisualBasic.Left(StrConv(dr("CMC_DESC"), VbStrConv.ProperCase), 27) + "..."
                    Else
                        dr("title") = ""
                        dr("CMC_DESC") = StrConv(dr("CMC_DESC"), VbStrConv.ProperCase)
                    End If
                Next
                rptGeneric.DataSource = dtGeneric
                rptGeneric.DataBind()
            End If
        Catch ex As Exception
            Call _genFun.AddToLogFile("Method : " + GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl(), ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Only the dates go back to today. Ticked categories and generics keep their state.
    ''' </summary>
    Protected Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtFromDate.Text = New GenFunction().GetDateString(Date.Now, "dd/MM/yyyy")
        txtToDate.Text = New GenFunction().GetDateString(Date.Now, "dd/MM/yyyy")
    End Sub

    Private Sub Showselectionprocess()
        Dim bCategorySelected As Boolean = False

        Dim frmdate, todate As Date

        Dim selectedcategoryitemcount As Integer = 0
        Dim selectedgenericitemcount As Integer = 0

        ' Both boxes are parsed in dd/MM/yyyy form, as written by Page_Load and Reset, into the
        ' locals compared below.
        Call _genFun.ConvertToDate(txtFromDate.Text, frmdate)
        Call _genFun.ConvertToDate(txtToDate.Text, todate)
        ' Equal dates pass, so a single-day range such as today to today is accepted.
        If frmdate <= todate Then

        Else
            Call _genFun.RunScript(Me, "ShowError('Warning','Please select a valid date range..')", False)
            Exit Sub
        End If

        ' The loop stops at the first ticked category. If none is ticked, or the repeater has no
        ' items, the flag stays False and the warning below is shown.
        For i As Integer = 0 To rptCategory.Items.Count - 1
            If CType(rptCategory.Items(i).FindControl("chkRoWSelect"), CheckBox).Checked = True Then
                bCategorySelected = True
                Exit For
            Else
                bCategorySelected = False
            End If

        Next

        If bCategorySelected = True Then

            ' Every ticked generic is counted. Zero ticked generics is not rejected.
            For i As Integer = 0 To rptGeneric.Items.Count - 1
                If CType(rptGeneric.Items(i).FindControl("chkRoWSelectGeneric"), CheckBox).Checked = True Then
                    selectedgenericitemcount = selectedgenericitemcount + 1

                End If


            Next
            selectedcategoryitemcount = selectedgenericitemcount

        Else
            Call _genFun.RunScript(Me, "ShowError('Warning','Please select atleast one category')", False)
            Exit Sub

        End If


        ' These registrations run only when both checks pass. The early exits skip them, but
        ' Page_Load has already registered both scripts for this request.
        Call _genFun.RunScript(Me, "SetDatatableGeneric();", True)
        Call _genFun.RunScript(Me, "SetDatatable();", True)
    End Sub

    ''' <summary>
    ''' Show does no work of its own and hands all validation to Showselectionprocess.
    ''' </summary>
    Protected Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        Call Showselectionprocess()
    End Sub
End Class
