''' <summary>
''' Runs one shared set of invoice-browse checks against two forms: each concrete xUnit class
''' derives from the generic InvoiceBrowseTests base, so every Fact in the base runs once per form
''' type beside the Facts that class adds. Each test shows a new form through FormDriver, clicks its
''' buttons, and reads its boxes and the DataGrid1 table by reflection. Tests that write to the
''' database put the touched rows back in Finally blocks, because later tests read the same seeded
''' invoices and expect their first values.
''' </summary>
Public Class VBNETTut3Tests
    Inherits InvoiceBrowseTests(Of VBNET_Tut3.frmSearch)

    <Fact>
    Public Sub AnEmptyOrNonNumericInvoiceNumberEmptiesTheGrid()
        Dim form = Show(Of VBNET_Tut3.frmSearch)()
        Click(form, "cmdFind")
        ' The empty and non-numeric strings are tried after a Find has filled the grid, so a Null
        ' DataSource shows CreateInvoiceSet clearing a source that was set, not one that was never
        ' filled.
        For Each invoiceNo In {"", "abc"}
            [Get](Of TextBox)(form, "txtInvoiceNo").Text = invoiceNo
            Assert.False(form.CreateInvoiceSet())
            Assert.Null([Get](Of DataGrid)(form, "DataGrid1").DataSource)
        Next
        form.Dispose()
    End Sub
End Class

Public Class VBNETTut4Tests
    Inherits InvoiceBrowseTests(Of VBNET_Tut4.frmSearch)

    <Fact>
    Public Sub SaveWritesTheComboColourAndTypedCells()
        Dim form = Show(Of VBNET_Tut4.frmSearch)()
        Click(form, "cmdFind")
        Dim grid = [Get](Of DataGrid)(form, "DataGrid1")
        Try
            ' Making column 4 of row 0 current is what must bring up MyCombo over that cell, as
            ' wide as the cell; the colour goes in through the combo, while columns 5 and 6 are
            ' typed straight into the grid.
            grid.CurrentCell = New DataGridCell(0, 4)
            Assert.True(form.MyCombo.Visible)
            Assert.Equal(grid.GetCellBounds(0, 4).Width, form.MyCombo.Width)
            form.MyCombo.SelectedItem = "Yellow"
            grid(0, 5) = 7
            grid(0, 6) = 30.25D
            ' Moving to another row ends the edit of row 0, so the typed values reach the bound
            ' table before Save reads it.
            grid.CurrentCell = New DataGridCell(1, 0)
            Assert.Equal("Records Updated", Message(Sub() Click(form, "cmdSave")))
            ' CONCAT joins the three columns into one string, e.g. Yellow 7 30.25, so one query
            ' checks them all.
            Assert.Equal("Yellow 7 30.25", Sql("SELECT CONCAT(COLOR, ' ', QUANTITY, ' ', ITEM_PRICE) FROM INVOICE_ITEM WHERE INVOICE_NO = 1001 AND ITEM_NO = 1"))
        Finally
            ' Restores the seeded values of invoice 1001, item 1, even when an assertion above
            ' fails.
            Sql("UPDATE INVOICE_ITEM SET COLOR = 'Blue', QUANTITY = 10, ITEM_PRICE = 25.50 WHERE INVOICE_NO = 1001 AND ITEM_NO = 1")
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ItemLoadsCloseTheirConnectionAndSaveKeysOnTheItemAsLoaded()
        Dim form = Show(Of VBNET_Tut4.frmSearch)()
        Click(form, "cmdFind")
        ' The connection is read right after the item load and before any save, and it must
        ' already be closed.
        Assert.Equal(ConnectionState.Closed, [Get](Of Gupta.SQLBase.Data.SQLBaseConnection)(form, "conn").State)
        Dim grid = [Get](Of DataGrid)(form, "DataGrid1")
        Try
            ' Column 1 becomes 9 while the check still reads ITEM_NO 1, so the save must find the
            ' row by the item number it was loaded with, not by the edited value.
            grid(0, 1) = 9
            grid(0, 5) = 7
            grid.CurrentCell = New DataGridCell(1, 0)
            Assert.Equal("Records Updated", Message(Sub() Click(form, "cmdSave")))
            Assert.Equal("7", Sql("SELECT QUANTITY FROM INVOICE_ITEM WHERE INVOICE_NO = 1001 AND ITEM_NO = 1").ToString())
            Click(form, "cmdNavigate2")
            ' Adds item 4 to invoice 1002, which has 3 items; the save must show no message, and a
            ' count still at 3 shows that the added row was not inserted.
            Items(form).Rows.Add(1002, 4, 13, "Cap", "Red", 1, 9.75D)
            Assert.Null(Message(Sub() Click(form, "cmdSave")))
            Assert.Equal("3", Sql("SELECT COUNT(*) FROM INVOICE_ITEM WHERE INVOICE_NO = 1002").ToString())
        Finally
            Sql("UPDATE INVOICE_ITEM SET QUANTITY = 10 WHERE INVOICE_NO = 1001 AND ITEM_NO = 1")
            form.Dispose()
        End Try
    End Sub
End Class

' Invoice browse with its items grid: the jobs that parts 005 and 006 share.
Public MustInherit Class InvoiceBrowseTests(Of T As {Form, New})
    ''' <summary>
    ''' Casts the grid's DataSource to a DataTable: Nothing when no source is set, and a cast error
    ''' when the source is of another type.
    ''' </summary>
    Shared Function Items(form As Form) As DataTable
        Return CType([Get](Of DataGrid)(form, "DataGrid1").DataSource, DataTable)
    End Function

    <Fact>
    Public Sub FindShowsTheFirstInvoiceAndItsItems()
        ' FindAfterMoves clicks two move buttons before Find, so this also checks that those
        ' clicks leave no trace.
        Dim form = FindAfterMoves(Of T)()
        Assert.Equal("1001", Text(form, "txtInvoiceNo"))
        Assert.Equal("Atlantic Outfitters", Text(form, "txtCompanyName"))
        Assert.Equal(2, Items(form).Rows.Count)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub MovesChangeTheBoxesAndReloadTheItems()
        Dim form = Show(Of T)()
        Click(form, "cmdFind")
        Click(form, "cmdNavigate1")
        Assert.Equal("1001", Text(form, "txtInvoiceNo"))
        Click(form, "cmdNavigate2")
        Assert.Equal("1002", Text(form, "txtInvoiceNo"))
        Assert.Equal("Harbour Sports", Text(form, "txtCompanyName"))
        Assert.Equal(3, Items(form).Rows.Count)
        Click(form, "cmdNavigate3")
        Assert.Equal("1004", Text(form, "txtInvoiceNo"))
        ' The STYLE of the first item row tells which invoice's items are loaded: Sweater for
        ' 1004, Polo Shirt for 1001.
        Assert.Equal("Sweater", Items(form).Rows(0)("STYLE"))
        Click(form, "cmdNavigate0")
        Assert.Equal("1001", Text(form, "txtInvoiceNo"))
        Assert.Equal("Polo Shirt", Items(form).Rows(0)("STYLE"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheBoxesAndHidesTheGrid()
        Dim form = Show(Of T)()
        Click(form, "cmdFind")
        Click(form, "cmdClearFields")
        ' Joining the two boxes lets one assertion check that both are empty.
        Assert.Equal("", Text(form, "txtInvoiceNo") & Text(form, "txtCompanyName"))
        Assert.False([Get](Of DataGrid)(form, "DataGrid1").Visible)
        Assert.True([Get](Of Button)(form, "cmdFind").Enabled)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CloseDisposesTheForm()
        AssertCloseDisposes(Of T)()
    End Sub
End Class
