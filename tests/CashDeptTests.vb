Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Tests the CashDept page end to end in a browser. xUnit builds a fresh instance, and so a fresh
''' Browser and Id, for each test. Rows are saved under codes built from Id, so each test's rows are
''' told apart from rows left by other tests.
''' </summary>
Public Class CashDeptTests
    Private ReadOnly B As New Browser
    ''' <summary>
    ''' Eight hex characters from a new GUID.
    ''' </summary>
    Private ReadOnly Id As String = Guid.NewGuid().ToString("N").Substring(0, 8)

    ''' <summary>
    ''' Every test starts from the page after StaffID 5 is posted. A Browser that skips this step
    ''' ends on /Logout.aspx.
    ''' </summary>
    Public Sub New()
        B.Open("CashDept.aspx")
        B.Post("StaffID", "5")
    End Sub

    ' Chooses the cash type, which posts back at once as in a browser, then fills the form and saves.
    Private Sub Save(ByVal CashType As String, ByVal Code As String, Optional ByVal Ordering As String = "1")
        ShowType(CashType)
        B.Post("txtCode", Code, "txtName", "เงินสด " & Code, "txtOrdering", Ordering, "btnSave", "Save")
    End Sub

    Private Sub ShowType(ByVal CashType As String)
        B.Post("__EVENTTARGET", "ddlCashType", "ddlCashType", CashType)
    End Sub

    ' Posts the Edit or Delete link of the row with that code.
    Private Sub RowCommand(ByVal Code As String, ByVal Link As String)
        ' Finds the postback name of the link, such as gvResult$ctl03$lnkEdit, in the row whose
        ' cell text is exactly the code. The lookahead must find ">code<" before that row's </tr>.
        B.Post("__EVENTTARGET", Regex.Match(B.Page, "gvResult\$ctl\d+\$" & Link & "(?=(?:(?!</tr>)[\s\S])*>" & Code & "<)").Value)
    End Sub

    <Fact>
    Public Sub NotSignedIn_LeadsToSignIn()
        Dim Visitor As New Browser
        Visitor.Open("CashDept.aspx")
        Assert.Equal("/Logout.aspx", Visitor.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub Save_ListsEveryMovementInOrdering()
        Save("1", Id & "I", "2")
        Save("-1", Id & "O", "1")
        ' Cash type 0 lists every movement sorted by ordering. The outflow row saved with ordering
        ' 1 must therefore come before the inflow row saved with 2.
        ShowType("0")
        Assert.Contains("เงินสด " & Id & "I", B.Page)
        Assert.True(B.Page.IndexOf(Id & "O") < B.Page.IndexOf(Id & "I"))
    End Sub

    <Fact>
    Public Sub CashType_FiltersList()
        ShowType("-1")
        ' Posts once for each delete link on the outflow list, each time on the first row (ctl02).
        ' Each postback redraws the grid with the next row in that place, so the list ends empty.
        For Each Row As Match In Regex.Matches(B.Page, "_lnkDeleted_")
            B.Post("__EVENTTARGET", "gvResult$ctl02$lnkDeleted")
        Next
        Assert.Contains("No Data.", B.Page)
        Save("1", Id & "I")
        Save("-1", Id & "O")
        ' After the outflow save, the list shows only outflow rows.
        Assert.DoesNotContain(Id & "I", B.Page)
        ShowType("1")
        Assert.Contains(Id & "I", B.Page)
        Assert.DoesNotContain(Id & "O", B.Page)
    End Sub

    <Fact>
    Public Sub Edit_FillsFormWithThatRow()
        Save("1", Id & "I", "0")
        ' Ordering 99 lets the next steps check that the form shows this row's own values.
        Save("-1", Id & "O", "99")
        RowCommand(Id & "O", "lnkEdit")
        Assert.Contains("value=""" & Id & "O""", B.Page)
        Assert.Contains("value=""99""", B.Page)
        ' The type list must show the edited row's type, -1.
        Assert.Contains("selected=""selected"" value=""-1""", B.Page)
        Assert.Contains("btnUpdate", B.Page)
    End Sub

    <Fact>
    Public Sub Update_SavesChange()
        Save("1", Id & "I")
        RowCommand(Id & "I", "lnkEdit")
        B.Post("txtCode", Id & "U", "btnUpdate", "Update")
        Assert.Contains(">" & Id & "U<", B.Page)
        Assert.DoesNotContain(">" & Id & "I<", B.Page)
    End Sub

    <Fact>
    Public Sub Cancel_ClearsForm()
        Save("1", Id & "I")
        RowCommand(Id & "I", "lnkEdit")
        B.Post("btnCancel", "Cancel")
        Assert.DoesNotContain("value=""" & Id & "I""", B.Page)
        Assert.DoesNotContain("btnUpdate", B.Page)
    End Sub

    <Fact>
    Public Sub Delete_RemovesRow()
        Save("1", Id & "I")
        RowCommand(Id & "I", "lnkDeleted")
        Assert.DoesNotContain(Id & "I", B.Page)
    End Sub

    <Fact>
    Public Sub NonNumericOrdering_AnswersSaveErrorAlert()
        ' A non-numeric ordering must bring up the save-error alert and leave no row with the
        ' code.
        Save("1", Id & "I", "abc")
        Assert.Contains("alert('เกิดข้อผิดพลาดในการบันทึกข้อมูล')", B.Page)
        Assert.DoesNotContain(">" & Id & "I<", B.Page)
    End Sub
End Class
