Option Explicit On 

Imports Gupta.SQLBase.Data

Public Class WebForm1
    Inherits System.Web.UI.Page

    'Declaring Data Declaration for SQLBase
    Dim conn As New SQLBaseConnection
    Dim adaptor As New SQLBaseDataAdapter
    Dim com As New SQLBaseCommand

    Dim ds As New DataSet
    Dim myDataSet As New DataSet
    Dim drCustomer As DataRow


#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    Protected WithEvents Label8 As System.Web.UI.WebControls.Label
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents txtCompanyID As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtCompanyName As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtStatus As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtEmployeeID As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtInvoiceNo As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtInvoiceDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDatePaid As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtAmountPaid As System.Web.UI.WebControls.TextBox
    Protected WithEvents cmdLast As System.Web.UI.WebControls.Button
    Protected WithEvents cmdNext As System.Web.UI.WebControls.Button
    Protected WithEvents cmdPrevious As System.Web.UI.WebControls.Button
    Protected WithEvents cmdFirst As System.Web.UI.WebControls.Button

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' put user code to initialize the page here
        ' A post back whose session has ended (it timed out, or the application restarted) has
        ' no invoices left, so they are loaded again as on the first request.
        If Not (IsPostBack) OrElse Session("dsCustomers") Is Nothing Then
            CreateCustomerSet()
            BindNewRow()
        End If

    End Sub

    'CREATE CUSTOMERS 
    Function CreateCustomerSet()
        conn = New SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\Gupta\SQLBase 8.5\sql.ini ")
        conn.Open()
        com = New SQLBaseCommand("SELECT COMPANY_ID, COMPANY_NAME, STATUS, EMPLOYEE_ID, INVOICE_NO, INVOICE_DATE, DATE_PAID, AMOUNT_PAID FROM INVOICE", conn)
        adaptor = New SQLBaseDataAdapter(com)

        'Instantiate new dataset
        ds = New DataSet()

        'Add table mapping to the adapter
        adaptor.TableMappings.AddRange(New System.Data.Common.DataTableMapping() { _
         New System.Data.Common.DataTableMapping("Table", "INVOICE", New System.Data.Common.DataColumnMapping() { _
         New System.Data.Common.DataColumnMapping("COMPANY_ID", "COMPANY_ID"), _
         New System.Data.Common.DataColumnMapping("COMPANY_NAME", "COMPANY_NAME"), _
         New System.Data.Common.DataColumnMapping("STATUS", "STATUS"), _
         New System.Data.Common.DataColumnMapping("EMPLOYEE_ID", "EMPLOYEE_ID"), _
         New System.Data.Common.DataColumnMapping("INVOICE_NO", "INVOICE_NO"), _
         New System.Data.Common.DataColumnMapping("INVOICE_DATE", "INVOICE_DATE"), _
         New System.Data.Common.DataColumnMapping("DATE_PAID", "DATE_PAID"), _
         New System.Data.Common.DataColumnMapping("AMOUNT_PAID", "AMOUNT_PAID")})})

        'Fill the dataset
        adaptor.Fill(ds, "Invoice")

        'Set the session variables
        Session("dsCustomers") = ds
        Session("adpCustomers") = adaptor
        Session("iRowCounter") = 0

        conn.Close()

    End Function

    Function CreateInvoiceSet() As Boolean
        Dim strSQL As String

        strSQL = "SELECT INVOICE_NO, ITEM_NO, " & _
          "STYLE_ID, STYLE, COLOR, QUANTITY, " & _
          "ITEM_PRICE " & _
          "FROM INVOICE_ITEM WHERE INVOICE_NO = " & _
          txtInvoiceNo.Text
        conn = New SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\Gupta\SQLBase 8.5\sql.ini ")
        conn.Open()

        com = New SQLBaseCommand(strSQL, conn)
        adaptor = New SQLBaseDataAdapter(com)

        ' MAP THE TABLE NAME 
        adaptor.TableMappings.Add("Table", "Invoice_Item")

        myDataSet = New DataSet
        Try
            adaptor.Fill(myDataSet, "Invoice_Item")
            ' DATAGRID,  BOUND TO myDataSet
            ' EACH RECORD WILL BECOME A ROW
            DataGrid1.DataSource = myDataSet.Tables("Invoice_Item")
            ' REMEMBER THE DATASET FOR LATER
            Session("dsInvoices") = myDataSet
        Finally
            conn.Close()
        End Try
    End Function

    Private Sub BindNewRow()

        ' GET CURRENTLY SELECTED INVOICE FROM MASTER LIST
        drCustomer = Session("dsCustomers").Tables("INVOICE").Rows(Session("iRowCounter"))

        ' ASSIGN TEXTBOXES
        txtCompanyID.Text = drCustomer("COMPANY_ID").ToString
        txtCompanyName.Text = drCustomer("COMPANY_NAME").ToString
        txtStatus.Text = drCustomer("STATUS").ToString
        txtEmployeeID.Text = drCustomer("EMPLOYEE_ID").ToString
        txtInvoiceNo.Text = drCustomer("INVOICE_NO").ToString
        txtInvoiceDate.Text = drCustomer("INVOICE_DATE").ToString
        txtDatePaid.Text = drCustomer("DATE_PAID").ToString
        txtAmountPaid.Text = drCustomer("AMOUNT_PAID").ToString
        CreateInvoiceSet()

        DataGrid1.DataSource = Session("dsInvoices").Tables("INVOICE_ITEM")
        ' BIND GRID TO PUT THE RECORD ONTO THE SCREEN
        Me.DataBind()
    End Sub
    ' HANDLER FOR PREVIOUS BUTTON
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        If Session("iRowCounter") > 0 Then
            ' DECREMENT CURRENT ROW WE'RE LOOKING AT IN DATASET
            Session("iRowCounter") = Session("iRowCounter") - 1
            BindNewRow()
        End If
    End Sub

    ' HANDLER FOR LAST BUTTON
    Private Sub cmdLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLast.Click
        ' SET CURRENT ROW TO THE LAST ONE
        Session("iRowCounter") = Session("dsCustomers").Tables("INVOICE").Rows.Count - 1

        BindNewRow()
    End Sub

    ' HANDLER FOR FIRST BUTTON
    Private Sub cmdFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFirst.Click
        ' SET CURRENT ROW TO BE THE FIRST ONE
        Session("iRowCounter") = 0
        BindNewRow()
    End Sub

    ' HANDLER FOR NEXT BUTTON
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim nextRow As Object
        ' INCREMENT CURRENT RECORD WE'RE LOOKING AT, IF THERE'S ANOTHER 
        ' ONE TO LOOK AT 
        nextRow = Session("iRowCounter") + 1
        If nextRow < (Session("dsCustomers").Tables("INVOICE").Rows.Count) Then
            Session("iRowCounter") = Session("iRowCounter") + 1
            BindNewRow()
        End If
    End Sub

End Class 'WebForm1
