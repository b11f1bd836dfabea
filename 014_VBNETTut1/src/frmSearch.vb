Imports System.Data
Imports Gupta.SQLBase.Data

Partial Public Class frmSearch

    Dim conn As New SQLBaseConnection
    Dim adaptor As New SQLBaseDataAdapter
    Dim ds As New DataSet

    Public Shared Sub Main()
        Application.Run(New frmSearch())
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Bindings keep a reference to the DataSet they were made with, so this must run after every
    ''' Find replaces ds. Clearing first is required because adding a second Text binding to a
    ''' control throws.
    ''' </summary>
    Public Sub CreateDataBindings()
        'Clear any text bindings from assignments that were created in previous queries.
        txtEmployeeID.DataBindings.Clear()
        txtLastName.DataBindings.Clear()
        txtFirstName.DataBindings.Clear()
        txtEmail.DataBindings.Clear()
        txtSalary.DataBindings.Clear()

        'Map each textbox to it's corresponding data field in the dataset.
        txtEmployeeID.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "EMPLOYEE.EMPLOYEE_ID"))
        txtLastName.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "EMPLOYEE.LAST_NAME"))
        txtFirstName.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "EMPLOYEE.FIRST_NAME"))
        txtEmail.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "EMPLOYEE.EMAIL"))
        txtSalary.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "EMPLOYEE.CURRENT_SALARY"))
    End Sub

    Public Sub cmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        conn = New SQLBaseConnection("data source=island; uid = sysadm; pwd= YOUR_PASSWORD; ini=D:\Gupta\SQLBase 8.5\sql.ini")
        conn.Open()

        'This command represents the query that will be used to populate the dataset with data.
        adaptor.SelectCommand = New SQLBaseCommand("SELECT EMPLOYEE_ID, LAST_NAME, FIRST_NAME, EMAIL, CURRENT_SALARY FROM EMPLOYEE", conn)

        ''''''  IMPORTANT ********************************************************
        'Set the dataset to a new instance, this ensures there are no duplicate records
        ds = New DataSet
        'Use the SelectCommand defined above to populate the the 
        'dataset.
        Try
            adaptor.Fill(ds, "EMPLOYEE")
        Finally
            conn.Close()
        End Try
        CreateDataBindings()
        ' Find and Clear are kept in opposite enabled states.
        cmdFind.Enabled = False
        cmdClearFields.Enabled = True
    End Sub


    Private Sub cmdNavigate0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate0.Click
        ' Before the first Find there is no EMPLOYEE table to move in.
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub
        BindingContext(ds, "EMPLOYEE").Position = 0
    End Sub

    Private Sub cmdNavigate1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate1.Click
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub
        ' On the first record this asks for -1, which is clamped to 0, so there is no wrap to the
        ' end.
        BindingContext(ds, "EMPLOYEE").Position -= 1
    End Sub

    Private Sub cmdNavigate2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate2.Click
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub
        BindingContext(ds, "EMPLOYEE").Position += 1
    End Sub

    Private Sub cmdNavigate3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate3.Click
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub
        ' Adding Count overshoots the last row on purpose, because the currency manager clamps any
        ' position past the end to Count - 1, so this lands on the last record.
        BindingContext(ds, "EMPLOYEE").Position += BindingContext(ds, "Employee").Count
    End Sub

    Private Sub cmdClearFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearFields.Click
        ' The bindings stay attached, so moving to another record fills the fields again.
        txtEmployeeID.Clear()
        txtLastName.Clear()
        txtFirstName.Clear()
        txtEmail.Clear()
        txtSalary.Clear()
        cmdClearFields.Enabled = False
        cmdFind.Enabled = True
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Dispose()
    End Sub

End Class
