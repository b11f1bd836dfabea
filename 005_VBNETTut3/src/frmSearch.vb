' Runs an invoice lookup form. Find loads every invoice row into ds, binds the text boxes to it,
' and fills the grid with the line items of the invoice number shown in the number box. The
' navigation buttons move the shared position over ds's invoice table, which changes what the
' bound boxes show, and then reload the item grid from that box's new number. ds and myDataSet
' hold the two result sets, while conn, com and adaptor are rebuilt for each query. Clear and Find
' switch each other's enabled state, so only one of them is active at a time.
Imports System.Globalization

Imports Gupta.SQLBase.Data

Public Class frmSearch

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Each query opens a new connection here and closes it in a Finally block, so none stays open
    ''' between clicks.
    ''' </summary>
    Dim conn As New Gupta.SQLBase.Data.SQLBaseConnection
    Dim adaptor As New Gupta.SQLBase.Data.SQLBaseDataAdapter
    Dim com As New Gupta.SQLBase.Data.SQLBaseCommand
    Dim ds As New DataSet
    Dim myDataSet As New DataSet

#Region " Form code "

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmSearch)
    End Sub

    Public Sub CreateDataBindings()
        ' CreateCustomerSet replaces ds with a new DataSet, so old bindings would still point at
        ' the discarded one; clearing first also avoids the error raised when a second binding is
        ' added to the same Text property.
        txtCompanyID.DataBindings.Clear()
        txtCompanyName.DataBindings.Clear()
        txtStatus.DataBindings.Clear()
        txtEmployeeID.DataBindings.Clear()
        txtInvoiceNo.DataBindings.Clear()
        txtInvoiceDate.DataBindings.Clear()
        txtDatePaid.DataBindings.Clear()
        txtAmountPaid.DataBindings.Clear()

        ' Bind to ds and its Invoice table so the navigation buttons, which move
        ' BindingContext(ds, "INVOICE"), also change what these boxes show.
        txtCompanyID.DataBindings.Add( _
        New Binding("Text", ds, "INVOICE.COMPANY_ID"))
        txtCompanyName.DataBindings.Add( _
        New Binding("Text", ds, "INVOICE.COMPANY_NAME"))
        txtStatus.DataBindings.Add( _
        New Binding("Text", ds, "INVOICE.STATUS"))
        txtEmployeeID.DataBindings.Add( _
        New Binding("Text", ds, "INVOICE.EMPLOYEE_ID"))
        txtInvoiceNo.DataBindings.Add( _
        New Binding("Text", ds, "INVOICE.INVOICE_NO"))
        txtInvoiceDate.DataBindings.Add( _
        New Binding("Text", ds, "INVOICE.INVOICE_DATE"))
        txtDatePaid.DataBindings.Add( _
        New Binding("Text", ds, "INVOICE.DATE_PAID"))
        txtAmountPaid.DataBindings.Add( _
        New Binding("Text", ds, "INVOICE.AMOUNT_PAID"))
    End Sub

    Public Function CreateCustomerSet()

        conn = New Gupta.SQLBase.Data.SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\Gupta\SQLBase 8.5\sql.ini ")
        conn.Open()
        com = New Gupta.SQLBase.Data.SQLBaseCommand("SELECT COMPANY_ID, COMPANY_NAME, STATUS, EMPLOYEE_ID, INVOICE_NO, INVOICE_DATE, " & _
        "DATE_PAID, AMOUNT_PAID FROM INVOICE", conn)
        adaptor = New Gupta.SQLBase.Data.SQLBaseDataAdapter(com)
        ' A fresh DataSet on each call stops a repeated Find from appending duplicate rows to the
        ' old table.
        ds = New DataSet()
        ' The bindings and navigation look this table up as "INVOICE"; the DataSet finds it in any case.
        Try
            adaptor.Fill(ds, "Invoice")
        Finally
            conn.Close()
        End Try

        ' These lines run only when Fill succeeded; Find stays disabled until Clear enables it
        ' again.
        cmdClearFields.Enabled = True
        cmdFind.Enabled = False
        DataGrid1.Visible = True

    End Function

    Public Function CreateInvoiceSet() As Boolean
        Dim invoiceNo As Decimal
        ' The number comes from the bound box, so it follows the current invoice row; for example,
        ' "1003" gives 1003, while empty or non-numeric text empties the grid and skips the query.
        If Not Decimal.TryParse(txtInvoiceNo.Text, NumberStyles.Number, CultureInfo.InvariantCulture, invoiceNo) Then
            DataGrid1.DataSource = Nothing
            Return False
        End If

        ' Only a parsed Decimal goes into the SQL text, and it is formatted invariantly so a
        ' fractional value always uses a period.
        Dim sqlQuery As String = "SELECT INVOICE_NO, ITEM_NO, STYLE_ID, STYLE, COLOR, QUANTITY, ITEM_PRICE " & _
        "FROM INVOICE_ITEM WHERE INVOICE_NO = " & invoiceNo.ToString(CultureInfo.InvariantCulture)

        conn = New Gupta.SQLBase.Data.SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\Gupta\SQLBase 8.5\sql.ini ")
        conn.Open()
        com = New Gupta.SQLBase.Data.SQLBaseCommand(sqlQuery, conn)
        adaptor = New Gupta.SQLBase.Data.SQLBaseDataAdapter(com)
        adaptor.TableMappings.Add("Table", "Invoice_Item")
        myDataSet = New DataSet()
        Try
            adaptor.Fill(myDataSet, "Invoice_Item")
            DataGrid1.DataSource = myDataSet.Tables("Invoice_Item")
        Finally
            conn.Close()
        End Try
    End Function

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        CreateCustomerSet()
        ' Order matters: the bindings must target the new ds before CreateInvoiceSet reads the
        ' invoice number from the box.
        CreateDataBindings()
        CreateInvoiceSet()
    End Sub

    Private Sub cmdNavigate0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate0.Click
        ' Before the first Find there is no INVOICE table to move in.
        If Not ds.Tables.Contains("INVOICE") Then Exit Sub
        Me.BindingContext(ds, "INVOICE").Position = 0
        ' The new position has already updated the bound number box, so the grid reloads for the
        ' invoice now shown.
        CreateInvoiceSet()
    End Sub

    Private Sub cmdNavigate1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate1.Click
        If Not ds.Tables.Contains("INVOICE") Then Exit Sub
        ' Position is clamped to the row range, so at row 0 this stays at 0.
        Me.BindingContext(ds, "INVOICE").Position -= 1
        CreateInvoiceSet()
    End Sub

    Private Sub cmdNavigate2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate2.Click
        If Not ds.Tables.Contains("INVOICE") Then Exit Sub
        Me.BindingContext(ds, "INVOICE").Position += 1
        CreateInvoiceSet()
    End Sub

    Private Sub cmdNavigate3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate3.Click
        If Not ds.Tables.Contains("INVOICE") Then Exit Sub
        ' Adding Count overshoots and is clamped to the last row: with 5 rows at position 1, the
        ' value 6 becomes 4.
        Me.BindingContext(ds, "INVOICE").Position += Me.BindingContext(ds, "INVOICE").Count
        CreateInvoiceSet()
    End Sub

    Private Sub cmdClearFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearFields.Click
        txtCompanyID.Clear()
        txtCompanyName.Clear()
        txtStatus.Clear()
        txtEmployeeID.Clear()
        txtInvoiceNo.Clear()
        txtInvoiceDate.Clear()
        txtDatePaid.Clear()
        txtAmountPaid.Clear()
        ' Hiding the grid and enabling Find again lets a new load start from scratch.
        DataGrid1.Visible = False
        cmdFind.Enabled = True
        cmdClearFields.Enabled = False
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' Disposing the form passed to Application.Run closes it and so ends the application's
        ' message loop.
        Me.Dispose()
    End Sub

#End Region

End Class
