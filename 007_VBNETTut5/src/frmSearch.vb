Option Strict Off
Option Explicit On
Imports System.IO
Imports Gupta.SQLBase.Data
Public Class frmSearch
    Dim conn As New SQLBaseConnection
    Dim adaptor As New SQLBaseDataAdapter
    Dim ds As New DataSet
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'The following shows the picture in the picture box and is called
    'from the cmdFind Click event and also with the navigation commands.
    'The function accepts an object as an argument so that when it
    'is called from the Find button the 0 record can be passed to object
    'and when called from the navigation an integer value is passed to the object.
    'It was done in this manner in order to save space and because we were lazy.

    Function ShowPhoto(ByVal i) As Object

        ' i is a row index into Tables(0). It matches the binding position only while the bound
        ' view is neither sorted nor filtered.
        Dim BLOBData() As Byte
        Dim mstream As System.IO.MemoryStream

        'An employee without a photo, or an empty result, shows an empty picture box.
        If ds.Tables(0).Rows.Count = 0 OrElse IsDBNull(ds.Tables(0).Rows(CType(i, Integer))("PHOTO1")) Then
            photo.Image = Nothing
            Exit Function
        End If

        'Populate BLOBData with the bytes from the BLOB column
        BLOBData = CType(ds.Tables(0).Rows(CType(i, Integer))("PHOTO1"), Byte())

        'Create a MemoryStream object for the BLOB data'
        mstream = New System.IO.MemoryStream(BLOBData)

        'Set the Image property of the PictureBox with
        'the image data from the MemoryStream. Adjust the
        'BorderStyle and SizeMode properties as appropriate.
        With photo
            .Image = Image.FromStream(mstream)
            .SizeMode = PictureBoxSizeMode.StretchImage
            .BorderStyle = BorderStyle.FixedSingle
        End With

        'Close the MemoryStream'
        mstream.Close()
    End Function

    'Sub to create Data Bindings.
    Sub CreateDataBindings()

        'Clear any existing databindings on the form.
        txtEmployeeID.DataBindings.Clear()
        ' Bindings are cleared first because each Find builds a new DataSet. A second "Text"
        ' binding on the same control would throw.
        txtLastName.DataBindings.Clear()
        txtFirstName.DataBindings.Clear()
        txtEmail.DataBindings.Clear()
        txtSalary.DataBindings.Clear()

        'Create new binding objects for the employee fields

        'Bindings for Employee Number
        txtEmployeeID.DataBindings.Add(New Binding("Text", ds, "EMPLOYEE.EMPLOYEE_ID"))

        'Bindings for Last Name
        txtLastName.DataBindings.Add(New Binding("Text", ds, "EMPLOYEE.LAST_NAME"))

        'Bindings for First Name
        txtFirstName.DataBindings.Add(New Binding("Text", ds, "EMPLOYEE.FIRST_NAME"))

        'Binding for Email
        txtEmail.DataBindings.Add(New Binding("Text", ds, "EMPLOYEE.EMAIL"))

        'Binding for Current Salary
        txtSalary.DataBindings.Add(New Binding("Text", ds, "EMPLOYEE.CURRENT_SALARY"))

        'Display the first photo when data is populated.
        ShowPhoto(0)

        ' The picture box starts hidden, and Clear hides it again.
        photo.Visible = True

    End Sub

    Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click

        'Each click of the find button creates a new connection.
        'The connection is made to the DSN that is defined in the INI file
        'named in the connection string.

        'Connect to the INI Based DSN connection - island - SQLBase
        conn = New SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\Gupta\SQLBase 8.5\sql.ini ")
        conn.Open()

        'The dataadapter object is established to hold our data from the query.

        adaptor.SelectCommand = New SQLBaseCommand("SELECT EMPLOYEE_ID, LAST_NAME, FIRST_NAME, EMAIL, CURRENT_SALARY, PHOTO1 FROM EMPLOYEE", conn)

        'The dataset is established to hold our data from the dataadapter object
        ds = New DataSet
        ' The table name "EMPLOYEE" must match the "EMPLOYEE.column" binding paths and the
        ' BindingContext keys used for navigation.
        adaptor.Fill(ds, "EMPLOYEE")

        ' The rows stay in the DataSet, so moving through records needs no open connection.
        conn.Close()


        'Create the data bindings on the fields in the form
        CreateDataBindings()

        'If you click the find button, you now disable the find button.
        'Also enable the clear button.
        cmdFind.Enabled = False
        ' Find stays disabled until Clear is clicked, so data loads only once per clear cycle.
        cmdClearFields.Enabled = True

    End Sub

    Private Sub cmdNavigate0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate0.Click
        ' Before the first Find there is no EMPLOYEE table to move in.
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub

        'Navigate to the first record in the recordset and display the photo.
        Me.BindingContext(ds, "EMPLOYEE").Position = 0
        ShowPhoto(Me.BindingContext(ds, "EMPLOYEE").Position)

    End Sub
    Private Sub cmdNavigate1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate1.Click
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub

        'Navigate to the previous record in the result set and display the photo.
        Me.BindingContext(ds, "EMPLOYEE").Position -= 1
        ' Position will not go below 0, so at the first record this reloads that record's photo.
        ShowPhoto(Me.BindingContext(ds, "EMPLOYEE").Position)

    End Sub

    Private Sub cmdNavigate2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate2.Click
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub

        'Navigate to the next record in the result set and display the photo.
        Me.BindingContext(ds, "EMPLOYEE").Position += 1
        ' At the last record the clamped Position stays put, so the same photo is shown again.
        ShowPhoto(Me.BindingContext(ds, "EMPLOYEE").Position)

    End Sub

    Private Sub cmdNavigate3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigate3.Click
        If Not ds.Tables.Contains("EMPLOYEE") Then Exit Sub

        'Navigate to the last record in the result set and display the photo.
        Me.BindingContext(ds, "EMPLOYEE").Position += Me.BindingContext(ds, "Employee").Count
        ' Position is clamped to the last row, so adding Count always lands on the last record.
        ' With 5 rows at position 1, 1 + 5 asks for 6 and stops at 4.
        ShowPhoto(Me.BindingContext(ds, "EMPLOYEE").Position)

    End Sub
    Private Sub cmdClearFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearFields.Click

        'This sub clears the values that exist in the textboxes
        'when the clear button has been clicked.
        txtEmployeeID.Clear()
        txtLastName.Clear()
        txtFirstName.Clear()
        txtEmail.Clear()
        txtSalary.Clear()
        photo.Visible = False
        cmdClearFields.Enabled = False
        cmdFind.Enabled = True
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        'This closes the form.
        Me.Dispose()

    End Sub
    'this events occurs when users select a photo to be saved into the database
    'if there is no error in save operation for the selected file then our save routine
    'else the user gets an error message.
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        With dlgDialog
            ' obtain a valid file name 
            .DialogTitle = "Open Image File...."
            .Filter = "Image Files (*.gif; *.bmp)| *.gif;*.bmp"
            ' With CancelError set, choosing Cancel raises an error. On Error sends it to
            ' ErrHandler, which ends the sub without saving; any other error sent there, from
            ' reading the file or from the database, means the save failed.
            .CancelError = True
            Do
                .CancelError = True
                On Error GoTo ErrHandler
                .ShowOpen()
                ' An empty file name shows the dialog again.
                If .FileName = "" Then
                    MessageBox.Show("Invalid filename or file not found.", "Error Message")
                End If
            Loop Until .FileName <> ""
            ' save the image file to the database 
            If Not SavePictureToDB(.FileName) Then
                MessageBox.Show("Save was unsuccessful", "Error Message")
                Exit Sub
            End If
        End With
ErrHandler:
        If Err.Number <> 0 And Err.Number <> 32755 Then MessageBox.Show("Save was unsuccessful", "Error Message")
    End Sub

    'This routine stores a photo contained in the selected file into the
    'USING THE "Employee" table of the SQLBase which has a column with a datatype of BLOB
    Public Function SavePictureToDB(ByVal sFileName As String)
        Dim sBuffer() As Byte

        Dim comm As New SQLBaseCommand

        ' open the file in binary mode
        Dim myfilestream As New FileStream(sFileName, FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim mystreamreader As New StreamReader(myfilestream)

        ' The upper bound is Length - 1, so the array holds exactly Length bytes. A 2048-byte file
        ' gives indices 0 to 2047.
        ReDim sBuffer(myfilestream.Length - 1)
        ' read in the image file
        myfilestream.Read(sBuffer, 0, myfilestream.Length)

        conn = New SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\Gupta\SQLBase 8.5\sql.ini ")
        conn.Open()

        ' The photo is written only to the database. The DataSet keeps the old image until Find
        ' loads the rows again.
        comm = New SQLBaseCommand("UPDATE EMPLOYEE SET PHOTO1=:lsPhoto WHERE EMPLOYEE_ID=:sEmployeeID", conn)
        comm.Parameters.Add("lsPhoto", DbType.Binary, myfilestream.Length).Value = sBuffer
        ' The row is picked by the ID shown in the text box, so the photo goes to the employee on
        ' screen.
        comm.Parameters.Add("sEmployeeID", DbType.String, "EMPLOYEE_ID").Value = txtEmployeeID.Text
        ' Any non-zero count of updated rows counts as success. If no row has that ID, no message
        ' is shown.
        Try
            If comm.ExecuteNonQuery Then
                MessageBox.Show("Image Updated", "Message")
                Return True
            End If
        Finally
            ' Both are released whether the update worked, matched no row or failed.
            conn.Close()
            mystreamreader.Close()
        End Try
    End Function
End Class
