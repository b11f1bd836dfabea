Option Strict Off
Option Explicit On 
Imports System
Imports System.Data
Imports Gupta.SQLBase.Data

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Dim conn As New SQLBaseConnection
    Dim adaptor As New SQLBaseDataAdapter
    Dim com As New SQLBaseCommand
    Dim ds As New DataSet
    'Add ultimate update ability.
    Dim myDataSet As New DataSet
    Dim myAdaptor As New SQLBaseDataAdapter
    Dim dstemp As New DataSet

    Public MyCombo As New System.Windows.Forms.ComboBox

    Private Sub frmSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set up a combobox for entering new data.
        AddHandler MyCombo.TextChanged, AddressOf Ctrls_TextChanged

        MyCombo.Name = "MyCombo"

        MyCombo.Visible = False

        MyCombo.Items.Clear()

        MyCombo.Items.Add("Black")
        MyCombo.Items.Add("Blue")
        MyCombo.Items.Add("Red")
        MyCombo.Items.Add("Green")
        MyCombo.Items.Add("Yellow")


        DataGrid1.AlternatingBackColor = System.Drawing.Color.FromName("LightBlue")
        DataGrid1.HeaderForeColor = System.Drawing.Color.FromName("Black")
        DataGrid1.HeaderBackColor = System.Drawing.Color.FromName("Yellow")
        DataGrid1.GridLineStyle = System.Windows.Forms.DataGridLineStyle.Solid
        ' The row height matches the combo so the combo covers the cell exactly.
        DataGrid1.PreferredRowHeight = MyCombo.Height
        ' As a child of the grid, the combo is positioned in grid coordinates, the same ones
        ' GetCurrentCellBounds returns.
        DataGrid1.Controls.Add(MyCombo)
    End Sub


    Private Sub DataGrid1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
    Handles DataGrid1.Paint

        ' Need to resize control based on column width each time
        ' Can handle any paint logic to handle editing in case
        ' of sorting, reordering of columns, etc.

        If DataGrid1.CurrentCell.ColumnNumber = 4 Then
            MyCombo.Width = DataGrid1.GetCurrentCellBounds.Width
        End If
    End Sub

    Private Sub Ctrls_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Column 4 is COLOR in the item SELECT, so changing that column list shifts this index.
        If DataGrid1.CurrentCell.ColumnNumber = 4 Then
            MyCombo.Visible = False

            If (DataGrid1.Item(DataGrid1.CurrentCell) & "" = "") Then
                ' trap for new rows.  Too bad we can't programmatically "pass" on the 
                ' OnRowEnter.  We can send a Keystroke though - do a cancel edit.
                SendKeys.Send("*")
            End If

            DataGrid1.Item(DataGrid1.CurrentCell) = MyCombo.Text
        End If

    End Sub


    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles DataGrid1.CurrentCellChanged

        ' Rather than getting combobox drop-down in every cell 
        ' of the grid - you enable it to work for a specific column.

        If DataGrid1.CurrentCell.ColumnNumber = 4 Then

            ' to size and load the combo box in other cell as used when
            ' clicked on or off the DataGrid control

            MyCombo.Visible = False
            MyCombo.Width = DataGrid1.GetCurrentCellBounds.Width

            MyCombo.Left = DataGrid1.GetCurrentCellBounds.Left
            MyCombo.Top = DataGrid1.GetCurrentCellBounds.Top

            ' Concatenating with "" turns a DBNull cell into an empty string.
            MyCombo.Text = DataGrid1.Item(DataGrid1.CurrentCell) & ""

            ' Setting Text raises TextChanged, whose handler hides the combo, so the combo must be
            ' shown after the text is assigned.
            MyCombo.Visible = True
        Else
            MyCombo.Visible = False
            MyCombo.Width = 0
        End If
    End Sub


    Private Sub DataGrid1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles DataGrid1.Scroll
        MyCombo.Visible = False
        ' Scrolling or clicking moves cells away from the combo's stored position, so it stays
        ' hidden until the next cell change places it again.
        MyCombo.Width = 0
    End Sub


    Private Sub DataGrid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles DataGrid1.Click
        MyCombo.Visible = False
        MyCombo.Width = 0
    End Sub

    Public Sub CreateDataBindings()

        ' Clear all databindings. We cannot add a second set of 
        ' bindings to the collection without clearing the first.
        txtCompanyID.DataBindings.Clear()
        txtCompanyName.DataBindings.Clear()
        txtStatus.DataBindings.Clear()
        txtEmployeeID.DataBindings.Clear()
        txtInvoiceNo.DataBindings.Clear()
        txtInvoiceDate.DataBindings.Clear()
        txtDatePaid.DataBindings.Clear()
        txtAmountPaid.DataBindings.Clear()

        'In the data members of data bindings, use dot notation
        'to populate the text controls from different tables
        txtCompanyID.DataBindings.Add(New System.Windows.Forms.Binding _
            ("Text", ds, "INVOICE.COMPANY_ID"))
        ' The navigation buttons move BindingContext(ds, "INVOICE"), the same key as here, since
        ' the binding manager key may be case-sensitive.
        txtCompanyName.DataBindings.Add(New System.Windows.Forms.Binding _
            ("Text", ds, "INVOICE.COMPANY_NAME"))
        txtStatus.DataBindings.Add(New System.Windows.Forms.Binding _
            ("Text", ds, "INVOICE.STATUS"))
        txtEmployeeID.DataBindings.Add(New System.Windows.Forms.Binding _
            ("Text", ds, "INVOICE.EMPLOYEE_ID"))
        txtInvoiceNo.DataBindings.Add(New System.Windows.Forms.Binding _
            ("Text", ds, "INVOICE.INVOICE_NO"))
        txtInvoiceDate.DataBindings.Add(New System.Windows.Forms.Binding _
            ("Text", ds, "INVOICE.INVOICE_DATE"))
        txtDatePaid.DataBindings.Add(New System.Windows.Forms.Binding _
            ("Text", ds, "INVOICE.DATE_PAID"))
        txtAmountPaid.DataBindings.Add(New System.Windows.Forms.Binding _
            ("Text", ds, "INVOICE.AMOUNT_PAID"))

    End Sub

    ''' <summary>
    ''' Loads every invoice with no filter. The rows stay in ds after the connection closes.
    ''' </summary>
    Function CreateCustomerSet() As Object

        'Open a connection and create a dataset that contains the columns
        'from the invoice table.
        conn = New SQLBaseConnection("data source=island; uid = sysadm; " & _
        "pwd= YOUR_PASSWORD; ini=D:\Gupta\SQLBase 8.5\sql.ini ")
        conn.Open()
        com = New SQLBaseCommand("SELECT COMPANY_ID, COMPANY_NAME, STATUS," & _
        " EMPLOYEE_ID, INVOICE_NO, INVOICE_DATE, DATE_PAID, AMOUNT_PAID " & _
        "FROM INVOICE", conn)
        adaptor = New SQLBaseDataAdapter(com)
        ' A new DataSet replaces the one the text boxes are bound to, which is why
        ' CreateDataBindings clears and rebinds after every load.
        ds = New DataSet()
        adaptor.Fill(ds, "Invoice")
        conn.Close()

        'Enable buttons according to the functionality desired.

        cmdClearFields.Enabled = True
        cmdFind.Enabled = False
        DataGrid1.Visible = True
        cmdSave.Enabled = True

    End Function
    Public Function CreateInvoiceSet() As Boolean

        'Dynamically generate select statements for the DataGrid1 control.
        Dim sqlString As String = "SELECT INVOICE_NO, ITEM_NO, STYLE_ID, STYLE, COLOR, " & _
            "QUANTITY, ITEM_PRICE " & _
            "FROM INVOICE_ITEM " & _
            "WHERE INVOICE_NO = :sInvNo"

        'Open a new connection.
        conn = New SQLBaseConnection("data source=island; uid = sysadm; " & _
        "pwd= YOUR_PASSWORD; ini=D:\Gupta\SQLBase 8.5\sql.ini ")
        conn.Open()
        com = New SQLBaseCommand(sqlString, conn)
        Dim invoiceParam As System.Data.IDbDataParameter = com.CreateParameter()
        invoiceParam.ParameterName = "sInvNo"
        ' The item query is keyed on whatever invoice number the bound text box shows at this
        ' moment.
        invoiceParam.Value = txtInvoiceNo.Text
        com.Parameters.Add(invoiceParam)

        'Create the updated data adapter.
        myAdaptor = New SQLBaseDataAdapter(com)
        Dim updString As String
        updString = "UPDATE INVOICE_ITEM " & _
            "SET COLOR=:sColor, QUANTITY=:sQuantity, ITEM_PRICE=:sItemPrice " & _
            "WHERE INVOICE_NO=:sInv and ITEM_NO=:sItemNo"
        'Generate the update statement.
        myAdaptor.UpdateCommand = New SQLBaseCommand(updString, conn)
        'Add parameters to the update command.
        myAdaptor.UpdateCommand.Parameters.Add("sColor", _
                    DbType.String, "COLOR")
        myAdaptor.UpdateCommand.Parameters.Add("sQuantity", _
            DbType.String, "QUANTITY")
        myAdaptor.UpdateCommand.Parameters.Add("sItemPrice", _
            DbType.String, "ITEM_PRICE")
        ' INVOICE_NO and ITEM_NO identify the row in the WHERE clause by their values as loaded,
        ' so an edited key cell still updates the row it came from, while the other three
        ' parameters carry the edited values from the same row.
        myAdaptor.UpdateCommand.Parameters.Add("sInv", _
            DbType.String, "INVOICE_NO").SourceVersion = DataRowVersion.Original
        myAdaptor.UpdateCommand.Parameters.Add("sItemNo", _
        DbType.String, "ITEM_NO").SourceVersion = DataRowVersion.Original

        myAdaptor.TableMappings.Add("Table", _
             "Invoice_Item")
        'Generate a data set.
        myDataSet = New DataSet()

        ' Fill a schema for the table, because we don't want to create
        ' only one column in the schema.
        myAdaptor.FillSchema(myDataSet, SchemaType.Source, _
            "Invoice_Item")

        ' Set the MissingSchemaAction property to add to enable update
        ' ability.
        myAdaptor.MissingSchemaAction = MissingSchemaAction.AddWithKey

        ' Filling after FillSchema keeps the source column types and the key.
        myAdaptor.Fill(myDataSet, "Invoice_Item")
        ' The rows stay in myDataSet; Save's Update opens the connection again for itself.
        conn.Close()
        ' Rebinding to a fresh table on every navigation drops any edits not yet saved.
        DataGrid1.DataSource = myDataSet.Tables("Invoice_Item")

    End Function

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdFind.Click

        CreateCustomerSet()
        CreateDataBindings()
        ' Order matters here. ds must exist before the bindings are made, and the bindings must
        ' fill txtInvoiceNo before the item query reads it.
        CreateInvoiceSet()

    End Sub
    Private Sub cmdNavigate0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdNavigate0.Click
        ' Before the first Find there is no INVOICE table to move in.
        If Not ds.Tables.Contains("INVOICE") Then Exit Sub
        ' Moving the position updates txtInvoiceNo through its binding, and CreateInvoiceSet reads
        ' that text, so the move must come first.
        BindingContext(ds, "INVOICE").Position = 0
        'Note that you must click the find button to display data.
        CreateInvoiceSet()
    End Sub

    Private Sub cmdNavigate1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdNavigate1.Click
        If Not ds.Tables.Contains("INVOICE") Then Exit Sub
        ' At the first row this stays at 0, just as the next button stays put on the last row. The
        ' items are reloaded either way.
        BindingContext(ds, "INVOICE").Position -= 1
        'Note that you must click the find button to display data.
        CreateInvoiceSet()
    End Sub

    Private Sub cmdNavigate2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdNavigate2.Click
        If Not ds.Tables.Contains("INVOICE") Then Exit Sub
        BindingContext(ds, "INVOICE").Position += 1
        'Note that you must click the find button to display data.
        CreateInvoiceSet()
    End Sub

    Private Sub cmdNavigate3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdNavigate3.Click
        If Not ds.Tables.Contains("INVOICE") Then Exit Sub
        ' The Position setter clamps to the last row, so adding Count always lands there. For
        ' example, with 10 invoices at position 3, the value 13 becomes 9.
        BindingContext(ds, "INVOICE").Position += BindingContext(ds, "INVOICE").Count
        'Note that you must click the find button to display data.
        CreateInvoiceSet()
    End Sub


    Private Sub cmdClearFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdClearFields.Click 'clears the text fields

        txtCompanyID.Clear()
        txtCompanyName.Clear()
        txtStatus.Clear()
        txtEmployeeID.Clear()
        txtInvoiceNo.Clear()
        txtInvoiceDate.Clear()
        txtDatePaid.Clear()
        txtAmountPaid.Clear()
        DataGrid1.Visible = False
        ' Restores the button state the form starts with.
        cmdFind.Enabled = True
        cmdClearFields.Enabled = False
        cmdSave.Enabled = False

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdClose.Click

        Me.Dispose()

    End Sub

    Public Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim thisDataSet As DataSet
        If myDataSet.HasChanges(DataRowState.Modified) Then
            ' Only modified rows are sent, and the adaptor has no insert or delete command, so
            ' added or deleted rows alone save nothing.
            thisDataSet = myDataSet.GetChanges(DataRowState.Modified)
            myAdaptor.Update(thisDataSet, "Invoice_Item")
            MessageBox.Show("Records Updated", "Message")
        End If
    End Sub

End Class
