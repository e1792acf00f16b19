Imports System
Imports System.Data
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports POSMySQL.POSControl
Imports pRoMiseCashInCashOutClass
Imports MySql.Data.MySqlClient


''' <summary>
''' Code-behind for a page that lists, adds, edits and deletes cash department records filtered by a
''' cash type dropdown, with all data access going through ClsCashInOut over one MySQL connection
''' per request. Page_Load opens that connection and Page_Unload closes it. ShowCashDept refreshes
''' the grid after every change. Grid rows carry their index as the command argument, which
''' RowCommand maps through DataKeys to a record id. That id is kept in Hidden1 between the edit
''' postback and the later update postback. Save and Update/Cancel visibility is swapped to show
''' which mode the form is in.
''' </summary>
Public Class CashOut_Page_CashOut_Dept
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents Head1 As System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents ScriptManager1 As System.Web.UI.ScriptManager
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents ddlCashType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents RequiredFieldValidator5 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txtCode As System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator7 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txtName As System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txtOrdering As System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator2 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents FilteredTextBoxExtender2 As AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents btnSave As System.Web.UI.WebControls.Button
    Protected WithEvents btnUpdate As System.Web.UI.WebControls.Button
    Protected WithEvents btnCancel As System.Web.UI.WebControls.Button
    Protected WithEvents Hidden1 As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents gvResult As System.Web.UI.WebControls.GridView
    Protected WithEvents UpdatePanel1 As System.Web.UI.UpdatePanel
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Shared by every handler in this request; objCnn is replaced in Page_Load by the connection
    ''' EstablishConnection returns.
    ''' </summary>
    Dim objDB As New CDBUtil
    Dim objCnn As New MySqlConnection

    ''' <summary>
    ''' Counts data rows as they are bound in this request; because a new page instance serves each
    ''' request, it starts at 0 and matches the row positions used by DataKeys.
    ''' </summary>
    Dim Index As Integer = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If User.Identity.IsAuthenticated <= 0 Then
            ' Response.Redirect ends the response by default, so nothing below runs for a session
            ' without a positive StaffID.
            If Session("StaffID") <= 0 Then
                Response.Redirect("../Logout.aspx")

            End If
            objCnn = objDB.EstablishConnection
            ' The grid is filled only on first load; after that, ViewState keeps it and each
            ' handler rebinds it after a change.
            If Page.IsPostBack = False Then

                ShowCashDept()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes the connection opened in Page_Load so it does not stay open after the request ends.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub
    Public Sub ShowCashDept()
        Dim dt As DataTable
        ' Passes -1 as the id along with the selected cash type; the edit path calls the same
        ' method with a real id and 0 instead.
        dt = ClsCashInOut.ListCashDept(objDB, objCnn, -1, CInt(ddlCashType.SelectedValue))
        If dt.Rows.Count > 0 Then
            gvResult.DataSource = dt
            gvResult.DataBind()
        Else
            ShowNoResultFound(dt, gvResult)
        End If

    End Sub
    ''' <summary>
    ''' A GridView with no rows renders nothing, so one blank row is bound and then its cells are
    ''' replaced by a single red "No Data." cell that spans all declared columns.
    ''' </summary>
    Private Sub ShowNoResultFound(ByVal source As DataTable, ByVal gv As GridView)
        source.Rows.Add(source.NewRow())
        gv.DataSource = source
        gv.DataBind()
        Dim columnsCount As Integer = gv.Columns.Count
        gv.Rows(0).Cells.Clear()
        gv.Rows(0).Cells.Add(New TableCell())
        gv.Rows(0).Cells(0).ColumnSpan = columnsCount

        gv.Rows(0).Cells(0).HorizontalAlign = HorizontalAlign.Center
        gv.Rows(0).Cells(0).ForeColor = System.Drawing.Color.Red

        gv.Rows(0).Cells(0).Text = "No Data."
    End Sub

    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try

            Dim CashType As Integer = 0
            ' SelectedValue is a string that VB converts for the numeric comparison; -1 maps to
            ' -1, 1 to 1, and any other value leaves CashType at 0.
            If ddlCashType.SelectedValue = -1 Then
                CashType = -1

            ElseIf ddlCashType.SelectedValue = 1 Then
                CashType = 1

            End If

            ' CInt on an empty or non-numeric ordering value throws, which the Catch below turns
            ' into an alert and a page reload without saving.
            ClsCashInOut.InsertCashDept(objDB, objCnn, CInt(ddlCashType.SelectedValue), CashType, txtCode.Text, txtName.Text, CInt(txtOrdering.Text))
            txtCode.Text = ""
            txtName.Text = ""
            txtOrdering.Text = ""

            ShowCashDept()
        Catch ex As Exception
            ' Shows an alert and reloads CashDept.aspx, which drops all form input.
            ScriptManager.RegisterStartupScript(Page, GetType(String), "Test", "<script>alert('เกิดข้อผิดพลาดในการบันทึกข้อมูล');window.location='CashDept.aspx'</script>", False)
            Exit Sub
        End Try
    End Sub

    Protected Sub gvResult_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gvResult.RowCommand
        ' CommandArgument holds the row index set in RowDataBound, for example "2" selects
        ' DataKeys(2), the third bound row's key.
        Dim CashDeptID As Integer = CInt(gvResult.DataKeys(Int32.Parse(e.CommandArgument.ToString())).Value)
        ' Kept in a hidden field so btnUpdate_Click can find the record on a later postback.
        Hidden1.Value = CStr(CashDeptID)
        If e.CommandName = "cmEdit" Then
            Dim dt As DataTable
            dt = ClsCashInOut.ListCashDept(objDB, objCnn, CashDeptID, 0)
            If dt.Rows.Count > 0 Then

                If Not IsDBNull(dt.Rows(0).Item("CashMovement")) Then
                    If dt.Rows(0).Item("CashMovement") = -1 Then
                        ' Index 2 is chosen for a CashMovement of -1 and index 1 for any other
                        ' value, so these positions must match the dropdown's item order.
                        ddlCashType.SelectedIndex = 2
                    Else
                        ddlCashType.SelectedIndex = 1
                    End If

                End If
                If Not IsDBNull(dt.Rows(0).Item("ProductDeptCode")) Then
                    txtCode.Text = dt.Rows(0).Item("ProductDeptCode").ToString()
                Else
                    txtCode.Text = ""
                End If

                If Not IsDBNull(dt.Rows(0).Item("ProductDeptName")) Then
                    txtName.Text = dt.Rows(0).Item("ProductDeptName").ToString()
                Else
                    txtName.Text = ""
                End If

                If Not IsDBNull(dt.Rows(0).Item("ProductDeptOrdering")) Then
                    txtOrdering.Text = dt.Rows(0).Item("ProductDeptOrdering").ToString()
                Else
                    txtOrdering.Text = ""
                End If

            End If

            ' Switches the form into edit mode: Update and Cancel appear and Save is hidden until
            ' Update, Cancel or a delete restores it.
            btnUpdate.Visible = True
            btnCancel.Visible = True
            btnSave.Visible = False
        ElseIf e.CommandName = "cmDeleted" Then
            Try
                ' Removes the record, then rebinds and resets the form to add mode.
                ClsCashInOut.DeleteCash(objDB, objCnn, CashDeptID)
                ShowCashDept()
                txtOrdering.Text = ""
                txtName.Text = ""
                txtCode.Text = ""
                btnSave.Visible = True
                btnCancel.Visible = False
                btnUpdate.Visible = False
            Catch ex As Exception
                ScriptManager.RegisterStartupScript(Page, GetType(String), "Test", "<script>alert('Error !!!!');window.location='CashDept.aspx'</script>", False)
                Exit Sub
            End Try

        End If
    End Sub

    Protected Sub gvResult_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gvResult.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Retrieve the LinkButtons in the TemplateField.
            Dim lbEdit As LinkButton = CType(e.Row.Cells(0).FindControl("lnkEdit"), LinkButton)
            Dim lbDelete As LinkButton = CType(e.Row.Cells(0).FindControl("lnkDeleted"), LinkButton)
            ' Set the index as the CommandArgument property.

            lbEdit.CommandArgument = Index.ToString()
            ' If the user declines the confirm, the client script returns false and no postback or
            ' delete happens.
            lbDelete.Attributes.Add("onclick", "javascript:return confirm('Do you want to delete ?')")
            lbDelete.CommandArgument = Index.ToString()

            ' Advanced only for data rows, so header and footer rows do not shift the numbering.
            Index += 1

        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode without saving; Hidden1 keeps the old id, but Update is hidden so it is not
    ''' used.
    ''' </summary>
    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ShowCashDept()
        txtOrdering.Text = ""
        txtName.Text = ""
        txtCode.Text = ""
        btnSave.Visible = True
        btnCancel.Visible = False
        btnUpdate.Visible = False
    End Sub

    Protected Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try

            Dim CashType As Integer = 0
            If ddlCashType.SelectedValue = -1 Then
                CashType = -1

            ElseIf ddlCashType.SelectedValue = 1 Then
                CashType = 1
            End If

            ' Uses the id saved in Hidden1 by the edit command; an empty or non-numeric Hidden1 or
            ' ordering value throws and falls to the Catch.
            ClsCashInOut.UpdateCash(objDB, objCnn, CInt(Hidden1.Value), CashType, txtCode.Text, txtName.Text, CInt(txtOrdering.Text))

            ShowCashDept()
            txtOrdering.Text = ""
            txtName.Text = ""
            txtCode.Text = ""


            btnSave.Visible = True
            btnCancel.Visible = False
            btnUpdate.Visible = False
        Catch ex As Exception
            ScriptManager.RegisterStartupScript(Page, GetType(String), "Test", "<script>alert('เกิดข้อผิดพลาดในการบันทึกข้อมูล');window.location='CashDept.aspx'</script>", False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the grid so it shows only departments of the newly chosen cash type.
    ''' </summary>
    Protected Sub ddlCashType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlCashType.SelectedIndexChanged
        ShowCashDept()
    End Sub


End Class
