Imports System.Configuration
Imports System.IO
Imports Gupta.SQLBase.Data

Public Class Form1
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
    Dim dsTemp As New DataSet
    ''' <summary>
    ''' While this is Nothing, &amp; joins it as an empty string, so the query has no WHERE clause
    ''' and returns every employee.
    ''' </summary>
    Dim sWhere As String
    Dim sSql As String

    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    Sub cmdFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFind.Click

        ' Create a new connection to the database, as the application's settings name it
        conn = New SQLBaseConnection(ConfigurationManager.AppSettings("connectionString"))
        ' Open the connection
        conn.Open()

        ' Create our sql statement
        sSql = "SELECT EMPLOYEE_ID, LAST_NAME, FIRST_NAME, EMAIL, CURRENT_SALARY, PHOTO1 FROM EMPLOYEE " & sWhere

        ' Create new command
        com = New SQLBaseCommand(sSql, conn)
        ' Create a new data adaptor
        adaptor = New SQLBaseDataAdapter(com)
        ' Create a new data set
        ds = New DataSet()
        ' Fill the data set
        Try
            adaptor.Fill(ds, "Employee")
        Finally
            ' Close the connection to the database.
            conn.Close()
        End Try

        ' Set the controls on the form.
        cmdClearFields.Enabled = True
        cmdFind.Enabled = False

        ' Bindings must be rebuilt after every Fill because each Find replaces ds with a new
        ' DataSet.
        Call CreateDataBindings()

    End Sub

    Private Sub cmdNavigate0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate0.Click

        ' Before the first Find there is no Employee table to move in.
        If Not ds.Tables.Contains("Employee") Then Exit Sub
        BindingContext.Item(ds, "Employee").Position = 0
        ' The photo is not data-bound, so it is redrawn from the current position after every
        ' move.
        ShowPhoto(BindingContext.Item(ds, "Employee").Position)

    End Sub

    Private Sub cmdNavigate1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate1.Click

        If Not ds.Tables.Contains("Employee") Then Exit Sub
        BindingContext.Item(ds, "Employee").Position -= 1
        ShowPhoto(BindingContext.Item(ds, "Employee").Position)

    End Sub

    Private Sub cmdNavigate2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate2.Click

        If Not ds.Tables.Contains("Employee") Then Exit Sub
        BindingContext.Item(ds, "Employee").Position += 1
        ShowPhoto(BindingContext.Item(ds, "Employee").Position)

    End Sub

    Private Sub cmdNavigate3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate3.Click

        If Not ds.Tables.Contains("Employee") Then Exit Sub
        ' The CurrencyManager clamps Position to the last row, so Position plus Count always lands
        ' on the last record.
        BindingContext.Item(ds, "Employee").Position = _
                    (BindingContext.Item(ds, "Employee").Position + BindingContext.Item(ds, "Employee").Count)
        ShowPhoto(BindingContext.Item(ds, "Employee").Position)

    End Sub

    Private Sub cmdClearFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearFields.Click

        txtEmployeeID.Clear()
        txtLastName.Clear()
        txtFirstName.Clear()
        txtEmail.Clear()
        txtSalary.Clear()

        ' Find and Clear toggle each other, so only one of them is enabled at a time.
        cmdFind.Enabled = True
        cmdClearFields.Enabled = False

    End Sub

    Sub CreateDataBindings()

        ' Clear all data bindings
        txtEmployeeID.DataBindings.Clear()
        ' Adding a second Text binding to a control throws, so old bindings are cleared first.
        txtLastName.DataBindings.Clear()
        txtFirstName.DataBindings.Clear()
        txtEmail.DataBindings.Clear()
        txtSalary.DataBindings.Clear()

        ' Add Data Binding
        txtEmployeeID.DataBindings.Add(New Binding("Text", ds, "Employee.EMPLOYEE_ID"))
        txtLastName.DataBindings.Add(New Binding("Text", ds, "Employee.LAST_NAME"))
        txtFirstName.DataBindings.Add(New Binding("Text", ds, "Employee.FIRST_NAME"))
        txtEmail.DataBindings.Add(New Binding("Text", ds, "Employee.EMAIL"))
        txtSalary.DataBindings.Add(New Binding("Text", ds, "Employee.CURRENT_SALARY"))

        ' New bindings start at row 0. An empty result leaves the picture empty.
        ShowPhoto(0)

    End Sub

    ''' <summary>
    ''' Shows the PHOTO1 bytes of row i of the only table. A row whose PHOTO1 is DBNull, or an
    ''' empty table, shows an empty picture.
    ''' </summary>
    Function ShowPhoto(ByVal i)

        If ds.Tables(0).Rows.Count = 0 OrElse IsDBNull(ds.Tables(0).Rows(i)("PHOTO1")) Then
            photo.Image = Nothing
            Exit Function
        End If

        Dim PhotoData As Byte() = ds.Tables(0).Rows(i)("PHOTO1")
        Dim stream As New MemoryStream(PhotoData)

        With photo
            .Image = Drawing.Image.FromStream(stream)
            .SizeMode = PictureBoxSizeMode.CenterImage
            .BorderStyle = BorderStyle.Fixed3D
        End With

        stream.Close()

    End Function

    Private Sub Save_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click

        ' Create a new connection
        conn = New SQLBaseConnection(ConfigurationManager.AppSettings("connectionString"))
        ' Open the connection
        conn.Open()

        ' Create the SQL statement
        sSql = "UPDATE EMPLOYEE SET LAST_NAME=:sLastName, FIRST_NAME=:sFirstName, EMAIL=:sEmail," & _
               " CURRENT_SALARY=:sSalary WHERE EMPLOYEE_ID = :sEmployeeID"

        com = New SQLBaseCommand(sSql, conn)
        ' Create the parameters.
        com.Parameters.Add("sLastName", DbType.String)
        com.Parameters.Add("sFirstName", DbType.String)
        com.Parameters.Add("sEmail", DbType.String)
        com.Parameters.Add("sSalary", DbType.Decimal)
        com.Parameters.Add("sEmployeeID", DbType.String)

        ' Assign values to the paramters
        com.Parameters(0).Value = txtLastName.Text
        ' Indexes 0 to 4 follow the order of the Add calls above.
        com.Parameters(1).Value = txtFirstName.Text
        com.Parameters(2).Value = txtEmail.Text
        com.Parameters(3).Value = txtSalary.Text
        com.Parameters(4).Value = txtEmployeeID.Text

        ' ExecuteNonQuery returns the affected row count. Zero, meaning no matching EMPLOYEE_ID,
        ' converts to False and shows no message. A value the server refuses, such as an empty
        ' or non-numeric salary, shows its error.
        Try
            If com.ExecuteNonQuery Then
                MessageBox.Show("Record Updated")
            End If
        Catch se As SQLBaseException
            MessageBox.Show(se.ErrorMessage)
        Finally
            conn.Close()
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Dispose()
    End Sub
End Class
