Imports Gupta.SQLBase.Data
Imports VBNET_Tut2

Public Class VBNETTut2Tests
    ''' <summary>
    ''' Types the sounds-like text before Find; an empty string is passed where every employee is
    ''' wanted.
    ''' </summary>
    Shared Function Find(soundsLike As String) As frmSearch2
        Dim form = Show(Of frmSearch2)()
        [Get](Of TextBox)(form, "txtSearch").Text = soundsLike
        Click(form, "cmdFind")
        Return form
    End Function

    Shared Function Rows(form As frmSearch2) As Integer
        ' Counts the rows the form can move through: the BindingContext count for table EMPLOYEE
        ' of its ds DataSet.
        Return form.BindingContext([Get](Of DataSet)(form, "ds"), "EMPLOYEE").Count
    End Function

    <Fact>
    Public Sub FindListsTheEmployeesWhoseNameSoundsAlike()
        Dim form = Find("Smyth")
        Assert.Equal("Smith", Text(form, "txtLastName"))
        ' Smyth matches 3 employees with Smith first; after Clear empties the search box, Find
        ' with no text must list all 5.
        Assert.Equal(3, Rows(form))
        Click(form, "cmdClearFields")
        Click(form, "cmdFind")
        Assert.Equal(5, Rows(form))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub MovesStayWithinTheRows()
        Dim form = Find("")
        Click(form, "cmdNavigate1")
        Assert.Equal("101", Text(form, "txtEmployeeID"))
        Click(form, "cmdNavigate2")
        Assert.Equal("102", Text(form, "txtEmployeeID"))
        Click(form, "cmdNavigate3")
        Click(form, "cmdNavigate2")
        ' Next after Last must stay on 105, so the moves never leave the rows.
        Assert.Equal("105", Text(form, "txtEmployeeID"))
        Click(form, "cmdNavigate0")
        Assert.Equal("101", Text(form, "txtEmployeeID"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub SaveWritesTheBoxesToTheEmployeeShown()
        Dim form = Find("Jones")
        Try
            [Get](Of TextBox)(form, "txtFirstName").Text = "Maria"
            [Get](Of TextBox)(form, "txtEmail").Text = "maria@island.com"
            Assert.Equal("Record Updated", Message(Sub() Click(form, "cmdSave")))
            Assert.Equal("Maria maria@island.com", Sql("SELECT CONCAT(FIRST_NAME, ' ', EMAIL) FROM EMPLOYEE WHERE EMPLOYEE_ID = 103"))
            ' With an ID that matches no employee, Save must show no message at all, neither the
            ' success text nor an error.
            [Get](Of TextBox)(form, "txtEmployeeID").Text = "999"
            Assert.Null(Message(Sub() Click(form, "cmdSave")))
        Finally
            Sql("UPDATE EMPLOYEE SET FIRST_NAME = 'Mary', EMAIL = 'mjones@island.com' WHERE EMPLOYEE_ID = 103")
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ASaveThatFailsShowsTheErrorAndClosesItsConnection()
        ' FindAfterMoves and one more Next put employee 102 on screen; a non-numeric salary must
        ' fail the update, keep 61000.00 stored and close the connection.
        Dim form = FindAfterMoves(Of frmSearch2)()
        Click(form, "cmdNavigate2")
        [Get](Of TextBox)(form, "txtSalary").Text = "many"
        Assert.Contains("CURRENT_SALARY", Message(Sub() Click(form, "cmdSave")))
        Assert.Equal(ConnectionState.Closed, [Get](Of SQLBaseConnection)(form, "conn").State)
        Assert.Equal("61000.00", Sql("SELECT CURRENT_SALARY FROM EMPLOYEE WHERE EMPLOYEE_ID = 102").ToString())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ClearAlsoEmptiesTheSearchBox()
        Dim form = Find("Jones")
        Click(form, "cmdClearFields")
        Assert.Equal("", Text(form, "txtEmployeeID") & Text(form, "txtLastName") & Text(form, "txtSearch"))
        Assert.True([Get](Of Button)(form, "cmdFind").Enabled)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CloseDisposesTheForm()
        AssertCloseDisposes(Of frmSearch2)()
    End Sub
End Class
