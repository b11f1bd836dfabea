Imports Gupta.SQLBase.Data ' Import the data provider

Public Class frmSearch2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private conn As New SQLBaseConnection          ' Data connection used for this module
    Private adaptor As New SQLBaseDataAdapter      ' Data adapter used for this module
    Private ds As New DataSet()
    Private sWhere As String       ' text needed for the dynamic SQL SELECT statement 
    Private sLastName As String   ' variable to hold parameter value for SELECT statement

    Shared Sub Main()   ' Startup procedure needed because this is now the 
        ' start-up object (as opposed to a sub main in a code module)
        Application.Run(New frmSearch2())
    End Sub

    ''' <summary>
    ''' Bindings are tied to the current ds instance and must be rebuilt whenever ds is replaced.
    ''' Clearing first avoids adding a second binding for the same Text property.
    ''' </summary>
    Public Sub CreateDataBindings()
        ' Clear any existing data bindings prior to creating new ones.
        Me.txtEmployeeID.DataBindings.Clear()
        Me.txtLastName.DataBindings.Clear()
        Me.txtFirstName.DataBindings.Clear()
        Me.txtEmail.DataBindings.Clear()
        Me.txtSalary.DataBindings.Clear()

        ' Create simple data bindings for our textboxes
        Me.txtEmployeeID.DataBindings.Add(New Binding("Text", ds, "EMPLOYEE.EMPLOYEE_ID"))
        Me.txtLastName.DataBindings.Add(New Binding("Text", ds, "EMPLOYEE.LAST_NAME"))
        Me.txtFirstName.DataBindings.Add(New Binding("Text", ds, "EMPLOYEE.FIRST_NAME"))
        Me.txtEmail.DataBindings.Add(New Binding("Text", ds, "EMPLOYEE.EMAIL"))
        Me.txtSalary.DataBindings.Add(New Binding("Text", ds, "EMPLOYEE.CURRENT_SALARY"))
    End Sub

    ''' <summary>
    ''' Find stays disabled after a search until Clear enables it again.
    ''' </summary>
    Public Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click

        conn = New SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\Gupta\SQLBase 8.5\sql.ini ")

        conn.Open()    ' Establish connection to database

        ' DYNAMIC SELECT STATEMENT 
        ' This code will select all records whose last name sounds like the string entered into the 
        ' search textbox (or all records when it is empty)

        If Not (txtSearch.Text = "") Then
            sWhere = "WHERE @SOUNDEX(LAST_NAME) = @SOUNDEX(:sLastName)"
        Else
            ' Both branches name :sLastName, so the single parameter added below binds either way.
            sWhere = "WHERE LAST_NAME NOT LIKE :sLastName"
        End If

        adaptor.SelectCommand = New SQLBaseCommand("SELECT EMPLOYEE_ID, LAST_NAME, FIRST_NAME, EMAIL, CURRENT_SALARY FROM EMPLOYEE " & sWhere, conn)

        adaptor.SelectCommand.Parameters.Add("sLastName", DbType.String)
        adaptor.SelectCommand.Parameters(0).Value = txtSearch.Text

        ' A new DataSet replaces the old one on every search, so the existing bindings point at a
        ' stale object until CreateDataBindings runs again.
        ds = New DataSet()
        Try
            adaptor.Fill(ds, "EMPLOYEE")
        Finally
            ' The DataSet keeps the rows after the connection closes, so navigation needs no open
            ' connection.
            conn.Close()  ' Don't forget! 
        End Try

        ' Create data bindings to bind textboxes with controls.
        CreateDataBindings()

        ' Change state
        cmdFind.Enabled = False
        cmdClearFields.Enabled = True

    End Sub

    Private Sub cmdNavigate0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate0.Click
        ' Before the first Find there is no EMPLOYEE table to move in.
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub
        ' Move to first record in dataset
        Me.BindingContext(ds, "EMPLOYEE").Position = 0
    End Sub

    Private Sub cmdNavigate1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate1.Click
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub
        ' Move to previous record in dataset
        Me.BindingContext(ds, "EMPLOYEE").Position -= 1
    End Sub

    Private Sub cmdNavigate2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate2.Click
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub
        ' Move to next record in dataset
        Me.BindingContext(ds, "EMPLOYEE").Position += 1
    End Sub

    ''' <summary>
    ''' Overshooting is intended: the CurrencyManager clamps Position to the last row, so adding
    ''' Count always lands on the last record.
    ''' </summary>
    Private Sub cmdNavigate3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate3.Click
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub
        ' Move to last record in dataset
        Me.BindingContext(ds, "EMPLOYEE").Position += Me.BindingContext(ds, "Employee").Count
    End Sub

    ''' <summary>
    ''' The bindings stay in place, so the navigation buttons still refill the fields from the last
    ''' result set.
    ''' </summary>
    Private Sub cmdClearFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearFields.Click
        ' Clear all data fields
        txtEmployeeID.Clear()
        txtLastName.Clear()
        txtFirstName.Clear()
        txtEmail.Clear()
        txtSalary.Clear()
        txtSearch.Clear()
        ' Change state
        cmdClearFields.Enabled = False
        cmdFind.Enabled = True
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' Close this window
        Me.Dispose()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim cmd As New SQLBaseCommand
        ' This is the button where you save saved changes back into table
        conn = New SQLBaseConnection("data source=island; uid = sysadm; pwd= <password> ")

        conn.Open()

        cmd = New SQLBaseCommand("UPDATE EMPLOYEE " & _
           "SET LAST_NAME=:sLastName, FIRST_NAME=:sFirstName, EMAIL=:sEmail, CURRENT_SALARY=:sSalary " & _
            "WHERE EMPLOYEE_ID=:sEmployeeID", conn)

        ' Every value, including salary and ID, is sent as the string in its text box, not from
        ' the DataSet row.
        cmd.Parameters.Add("sLastName", DbType.String, "LAST_NAME").Value = txtLastName.Text
        cmd.Parameters.Add("sFirstName", DbType.String, "FIRST_NAME").Value = txtFirstName.Text
        cmd.Parameters.Add("sEmail", DbType.String, "EMAIL").Value = txtEmail.Text
        cmd.Parameters.Add("sSalary", DbType.String, "CURRENT_SALARY").Value = txtSalary.Text
        cmd.Parameters.Add("sEmployeeID", DbType.String, "EMPLOYEE_ID").Value = txtEmployeeID.Text

        ' ExecuteNonQuery returns the number of rows changed. Zero means no row matched the
        ' EMPLOYEE_ID, and no message is shown. A value the server refuses, such as a salary that
        ' is not a number, shows its error.
        Try
            If Not (cmd.ExecuteNonQuery() = 0) Then
                MessageBox.Show("Record Updated", "Message")
            End If
        Catch se As SQLBaseException
            MessageBox.Show(se.ErrorMessage)
        Finally
            conn.Close()
        End Try

    End Sub

End Class
