Imports VBNET_Tut1

Public Class VBNETTut1Form1Tests
    ''' <summary>
    ''' Tells the photos apart by the ARGB value of pixel (1,1); if the box holds no image, the cast
    ''' yields Nothing and GetPixel throws, so tests that expect no image read Image directly.
    ''' </summary>
    Shared Function Photo(form As Form1) As Integer
        Return CType([Get](Of PictureBox)(form, "photo").Image, Bitmap).GetPixel(1, 1).ToArgb()
    End Function

    <Fact>
    Public Sub FindAndMovesShowTheRowAndItsPhoto()
        ' After Find shows 101, cmdNavigate2 moves to Smyth, cmdNavigate3 to 105, cmdNavigate1
        ' back to 104 and cmdNavigate0 to Smith, and the photo colour must follow each row.
        Dim form = FindAfterMoves(Of Form1)()
        Assert.Equal("101", Text(form, "txtEmployeeID"))
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), Photo(form))
        Click(form, "cmdNavigate2")
        Assert.Equal("Smyth", Text(form, "txtLastName"))
        Assert.Equal(Color.FromArgb(0, 160, 0).ToArgb(), Photo(form))
        Click(form, "cmdNavigate3")
        Assert.Equal("105", Text(form, "txtEmployeeID"))
        Click(form, "cmdNavigate1")
        Assert.Equal("104", Text(form, "txtEmployeeID"))
        Assert.Equal(Color.FromArgb(255, 200, 0).ToArgb(), Photo(form))
        Click(form, "cmdNavigate0")
        Assert.Equal("Smith", Text(form, "txtLastName"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub SaveWritesAnEditedNameAndSalary()
        Dim form = Show(Of Form1)()
        Click(form, "cmdFind")
        Click(form, "cmdNavigate2")
        Try
            ' Edits employee 102, the row shown after one move; the Finally block writes back its
            ' seeded name and salary.
            [Get](Of TextBox)(form, "txtLastName").Text = "Smithers"
            [Get](Of TextBox)(form, "txtSalary").Text = "64250.75"
            Assert.Equal("Record Updated", Message(Sub() Click(form, "cmdSave")))
            Assert.Equal("Smithers 64250.75", Sql("SELECT CONCAT(LAST_NAME, ' ', CURRENT_SALARY) FROM EMPLOYEE WHERE EMPLOYEE_ID = 102"))
        Finally
            Sql("UPDATE EMPLOYEE SET LAST_NAME = 'Smyth', CURRENT_SALARY = 61000 WHERE EMPLOYEE_ID = 102")
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AnEmployeeWithoutPhotoShowsAnEmptyPicture()
        ' The stored photo bytes are kept so the Finally block can write the same bytes back as
        ' parameter p0.
        Dim before = Sql("SELECT PHOTO1 FROM EMPLOYEE WHERE EMPLOYEE_ID = 101")
        Sql("UPDATE EMPLOYEE SET PHOTO1 = NULL WHERE EMPLOYEE_ID = 101")
        Dim form = Show(Of Form1)()
        Try
            Click(form, "cmdFind")
            ' A NULL PHOTO1 must leave the box without an image; moving to 102 and back checks
            ' that the green picture shown in between is not left behind.
            Assert.Null([Get](Of PictureBox)(form, "photo").Image)
            Click(form, "cmdNavigate2")
            Assert.Equal(Color.FromArgb(0, 160, 0).ToArgb(), Photo(form))
            Click(form, "cmdNavigate0")
            Assert.Null([Get](Of PictureBox)(form, "photo").Image)
        Finally
            Sql("UPDATE EMPLOYEE SET PHOTO1 = :p0 WHERE EMPLOYEE_ID = 101", before)
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ASaveThatFailsShowsTheErrorAndClosesItsConnection()
        Dim form = Show(Of Form1)()
        Click(form, "cmdFind")
        ' An empty salary must make the update fail: the message names CURRENT_SALARY, the
        ' connection ends up closed, and 101's salary stays 52000.00, so nothing was written.
        [Get](Of TextBox)(form, "txtSalary").Text = ""
        Assert.Contains("CURRENT_SALARY", Message(Sub() Click(form, "cmdSave")))
        Assert.Equal(ConnectionState.Closed, [Get](Of Gupta.SQLBase.Data.SQLBaseConnection)(form, "conn").State)
        Assert.Equal("52000.00", Sql("SELECT CURRENT_SALARY FROM EMPLOYEE WHERE EMPLOYEE_ID = 101").ToString())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheBoxes()
        Dim form = Show(Of Form1)()
        Click(form, "cmdFind")
        Click(form, "cmdClearFields")
        Assert.Equal("", Text(form, "txtEmployeeID") & Text(form, "txtSalary"))
        ' Find must be enabled again after Clear so that a new search can start.
        Assert.True([Get](Of Button)(form, "cmdFind").Enabled)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CloseDisposesTheForm()
        AssertCloseDisposes(Of Form1)()
    End Sub
End Class

Public Class VBNETTut1BrowseTests
    <Fact>
    Public Sub FindAndMovesShowEachEmployee()
        ' This browse form shows Smith after Find; cmdNavigate3 then cmdNavigate2 must still show
        ' Schmidt, so a move past the last row keeps that row.
        Dim form = FindAfterMoves(Of frmSearch)()
        Assert.Equal("Smith", Text(form, "txtLastName"))
        Click(form, "cmdNavigate1")
        Assert.Equal("101", Text(form, "txtEmployeeID"))
        Click(form, "cmdNavigate2")
        Assert.Equal("102", Text(form, "txtEmployeeID"))
        Click(form, "cmdNavigate3")
        Click(form, "cmdNavigate2")
        Assert.Equal("Schmidt", Text(form, "txtLastName"))
        Click(form, "cmdNavigate0")
        Assert.Equal("101", Text(form, "txtEmployeeID"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheBoxes()
        Dim form = Show(Of frmSearch)()
        Click(form, "cmdFind")
        Click(form, "cmdClearFields")
        Assert.Equal("", Text(form, "txtEmployeeID") & Text(form, "txtEmail"))
        Assert.True([Get](Of Button)(form, "cmdFind").Enabled)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CloseDisposesTheForm()
        AssertCloseDisposes(Of frmSearch)()
    End Sub
End Class
