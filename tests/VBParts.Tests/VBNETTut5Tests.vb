Imports System.Drawing.Imaging
Imports System.IO
Imports VBNET_Tut5

Public Class VBNETTut5Tests
    ''' <summary>
    ''' Returns the image itself, Nothing when the box is empty, so callers can assert Null before
    ''' they cast to Bitmap.
    ''' </summary>
    Shared Function Photo(form As frmSearch) As Image
        Return [Get](Of PictureBox)(form, "photo").Image
    End Function

    Shared Function Find() As frmSearch
        Dim form = Show(Of frmSearch)()
        Click(form, "cmdFind")
        Return form
    End Function

    ' A one-colour bitmap file, as a user would pick in the dialog.
    Shared Function BitmapFile(colour As Color) As String
        ' Every call writes the same temp path, so the file always holds the colour of the latest
        ' call.
        Dim file = Path.Combine(Path.GetTempPath(), "vb-photo.bmp")
        Using image As New Bitmap(4, 4)
            ' Clear fills the whole 4 by 4 bitmap, so pixel (1,1), read later, carries the chosen
            ' colour.
            Graphics.FromImage(image).Clear(colour)
            image.Save(file, ImageFormat.Bmp)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub FindAndMovesShowThePhotoOfTheRowShown()
        Dim form = FindAfterMoves(Of frmSearch)()
        Assert.Equal("101", Text(form, "txtEmployeeID"))
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), CType(Photo(form), Bitmap).GetPixel(1, 1).ToArgb())
        Click(form, "cmdNavigate2")
        Assert.Equal(Color.FromArgb(0, 160, 0).ToArgb(), CType(Photo(form), Bitmap).GetPixel(1, 1).ToArgb())
        Click(form, "cmdNavigate3")
        Assert.Equal("105", Text(form, "txtEmployeeID"))
        ' Employee 105's photo reads as 128,0,128, a colour unlike the others, which shows that
        ' the last row's picture is loaded.
        Assert.Equal(Color.FromArgb(128, 0, 128).ToArgb(), CType(Photo(form), Bitmap).GetPixel(1, 1).ToArgb())
        Click(form, "cmdNavigate1")
        Click(form, "cmdNavigate0")
        Assert.Equal("101", Text(form, "txtEmployeeID"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub SaveStoresTheChosenFileAsThePhotoOfTheEmployeeShown()
        Dim before = Sql("SELECT PHOTO1 FROM EMPLOYEE WHERE EMPLOYEE_ID = 102")
        Dim file = BitmapFile(Color.Cyan)
        Dim form = Find()
        Click(form, "cmdNavigate2")
        Try
            ' Answer types the bitmap path into the file dialog that Save opens and presses Open,
            ' while the outer Message reads and closes the box that comes after it.
            Assert.Equal("Image Updated", Message(Sub() Answer(Sub() Click(form, "cmdSave"), FileDialog("Open", file))))
            ' Clear, Find and a move back to 102 reload the row from the database, so a cyan pixel
            ' proves the bytes were stored, not only shown.
            Click(form, "cmdClearFields")
            Click(form, "cmdFind")
            Click(form, "cmdNavigate2")
            Assert.Equal(Color.Cyan.ToArgb(), CType(Photo(form), Bitmap).GetPixel(1, 1).ToArgb())
        Finally
            Sql("UPDATE EMPLOYEE SET PHOTO1 = :p0 WHERE EMPLOYEE_ID = 102", before)
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ASaveThatFailsSaysSo()
        Dim form = Find()
        Dim file = BitmapFile(Color.Cyan)
        ' WithoutTable renames EMPLOYEE while the save runs, so the dialog is still answered but
        ' the write fails and the form must say Save was unsuccessful; the table gets its name
        ' back even if the action throws.
        Assert.Equal("Save was unsuccessful", WithoutTable("EMPLOYEE", Function() Message(Sub() Answer(Sub() Click(form, "cmdSave"), FileDialog("Open", file)))))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CancelSavesNothing()
        Dim before = Sql("SELECT PHOTO1 FROM EMPLOYEE WHERE EMPLOYEE_ID = 101")
        Dim form = Find()
        ' Cancel in the dialog must bring no message, and 101's stored bytes must equal the bytes
        ' read before.
        Assert.Null(Message(Sub() Answer(Sub() Click(form, "cmdSave"), FileDialog("Cancel"))))
        Assert.Equal(CType(before, Byte()), CType(Sql("SELECT PHOTO1 FROM EMPLOYEE WHERE EMPLOYEE_ID = 101"), Byte()))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AnEmployeeWithoutPhotoShowsAnEmptyPicture()
        Dim before = Sql("SELECT PHOTO1 FROM EMPLOYEE WHERE EMPLOYEE_ID = 102")
        Sql("UPDATE EMPLOYEE SET PHOTO1 = NULL WHERE EMPLOYEE_ID = 102")
        Dim form = Find()
        Try
            Click(form, "cmdNavigate2")
            Assert.Equal("102", Text(form, "txtEmployeeID"))
            ' A NULL PHOTO1 must leave the box empty rather than keep 101's red picture from the
            ' row before.
            Assert.Null(Photo(form))
        Finally
            Sql("UPDATE EMPLOYEE SET PHOTO1 = :p0 WHERE EMPLOYEE_ID = 102", before)
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheBoxesAndHidesThePhoto()
        Dim form = Find()
        Click(form, "cmdClearFields")
        Assert.Equal("", Text(form, "txtEmployeeID") & Text(form, "txtLastName"))
        Assert.False([Get](Of PictureBox)(form, "photo").Visible)
        Assert.True([Get](Of Button)(form, "cmdFind").Enabled)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CloseDisposesTheForm()
        AssertCloseDisposes(Of frmSearch)()
    End Sub
End Class
