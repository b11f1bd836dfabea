Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    'Form override dispose to clean up component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdNavigate3 As System.Windows.Forms.Button
    Friend WithEvents cmdNavigate2 As System.Windows.Forms.Button
    Friend WithEvents cmdNavigate1 As System.Windows.Forms.Button
    Friend WithEvents cmdNavigate0 As System.Windows.Forms.Button
    Friend WithEvents cmdClearFields As System.Windows.Forms.Button
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents txtCompanyID As System.Windows.Forms.TextBox
    Friend WithEvents txtCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtEmployeeID As System.Windows.Forms.TextBox
    Friend WithEvents txtInvoiceDate As System.Windows.Forms.TextBox
    Friend WithEvents txtDatePaid As System.Windows.Forms.TextBox
    Friend WithEvents txtAmountPaid As System.Windows.Forms.TextBox
    Friend WithEvents txtInvoiceNo As System.Windows.Forms.TextBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblNavigate As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdNavigate3 = New System.Windows.Forms.Button
        Me.cmdNavigate2 = New System.Windows.Forms.Button
        Me.cmdNavigate1 = New System.Windows.Forms.Button
        Me.cmdNavigate0 = New System.Windows.Forms.Button
        Me.cmdClearFields = New System.Windows.Forms.Button
        Me.cmdFind = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCompanyID = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCompanyName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtStatus = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtEmployeeID = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtInvoiceNo = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtInvoiceDate = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtDatePaid = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtAmountPaid = New System.Windows.Forms.TextBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.lblNavigate = New System.Windows.Forms.Label
        Me.cmdSave = New System.Windows.Forms.Button
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdNavigate3)
        Me.GroupBox2.Controls.Add(Me.cmdNavigate2)
        Me.GroupBox2.Controls.Add(Me.cmdNavigate1)
        Me.GroupBox2.Controls.Add(Me.cmdNavigate0)
        Me.GroupBox2.Location = New System.Drawing.Point(152, 64)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(184, 48)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Navigation"
        '
        'cmdNavigate3
        '
        Me.cmdNavigate3.Location = New System.Drawing.Point(128, 16)
        Me.cmdNavigate3.Name = "cmdNavigate3"
        Me.cmdNavigate3.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate3.TabIndex = 3
        Me.cmdNavigate3.Text = ">>"
        '
        'cmdNavigate2
        '
        Me.cmdNavigate2.Location = New System.Drawing.Point(88, 16)
        Me.cmdNavigate2.Name = "cmdNavigate2"
        Me.cmdNavigate2.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate2.TabIndex = 2
        Me.cmdNavigate2.Text = ">"
        '
        'cmdNavigate1
        '
        Me.cmdNavigate1.Location = New System.Drawing.Point(48, 16)
        Me.cmdNavigate1.Name = "cmdNavigate1"
        Me.cmdNavigate1.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate1.TabIndex = 1
        Me.cmdNavigate1.Text = "<"
        '
        'cmdNavigate0
        '
        Me.cmdNavigate0.Location = New System.Drawing.Point(8, 16)
        Me.cmdNavigate0.Name = "cmdNavigate0"
        Me.cmdNavigate0.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate0.TabIndex = 0
        Me.cmdNavigate0.Text = "<<"
        '
        'cmdClearFields
        '
        Me.cmdClearFields.Enabled = False
        Me.cmdClearFields.Location = New System.Drawing.Point(40, 96)
        Me.cmdClearFields.Name = "cmdClearFields"
        Me.cmdClearFields.Size = New System.Drawing.Size(48, 24)
        Me.cmdClearFields.TabIndex = 17
        Me.cmdClearFields.Text = "Clear"
        '
        'cmdFind
        '
        Me.cmdFind.Location = New System.Drawing.Point(40, 64)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(48, 24)
        Me.cmdFind.TabIndex = 16
        Me.cmdFind.Text = "Find"
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(32, 48)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(64, 80)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Query"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(120, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Company ID"
        '
        'txtCompanyID
        '
        Me.txtCompanyID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCompanyID.Enabled = False
        Me.txtCompanyID.Location = New System.Drawing.Point(208, 128)
        Me.txtCompanyID.Name = "txtCompanyID"
        Me.txtCompanyID.TabIndex = 22
        Me.txtCompanyID.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(104, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 23)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Company Name"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCompanyName.Enabled = False
        Me.txtCompanyName.Location = New System.Drawing.Point(208, 152)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.TabIndex = 24
        Me.txtCompanyName.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(152, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 23)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Status"
        '
        'txtStatus
        '
        Me.txtStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtStatus.Enabled = False
        Me.txtStatus.Location = New System.Drawing.Point(208, 176)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.TabIndex = 26
        Me.txtStatus.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(128, 200)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 23)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Employee ID"
        '
        'txtEmployeeID
        '
        Me.txtEmployeeID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtEmployeeID.Enabled = False
        Me.txtEmployeeID.Location = New System.Drawing.Point(208, 200)
        Me.txtEmployeeID.Name = "txtEmployeeID"
        Me.txtEmployeeID.TabIndex = 28
        Me.txtEmployeeID.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(312, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Invoice Number"
        '
        'txtInvoiceNo
        '
        Me.txtInvoiceNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtInvoiceNo.Enabled = False
        Me.txtInvoiceNo.Location = New System.Drawing.Point(400, 128)
        Me.txtInvoiceNo.Name = "txtInvoiceNo"
        Me.txtInvoiceNo.TabIndex = 30
        Me.txtInvoiceNo.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(312, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Date of Invoice"
        '
        'txtInvoiceDate
        '
        Me.txtInvoiceDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtInvoiceDate.Enabled = False
        Me.txtInvoiceDate.Location = New System.Drawing.Point(400, 152)
        Me.txtInvoiceDate.Name = "txtInvoiceDate"
        Me.txtInvoiceDate.TabIndex = 32
        Me.txtInvoiceDate.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(312, 176)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Date Paid"
        '
        'txtDatePaid
        '
        Me.txtDatePaid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtDatePaid.Enabled = False
        Me.txtDatePaid.Location = New System.Drawing.Point(400, 176)
        Me.txtDatePaid.Name = "txtDatePaid"
        Me.txtDatePaid.TabIndex = 34
        Me.txtDatePaid.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(312, 200)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "Amount Paid"
        '
        'txtAmountPaid
        '
        Me.txtAmountPaid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtAmountPaid.Enabled = False
        Me.txtAmountPaid.Location = New System.Drawing.Point(400, 200)
        Me.txtAmountPaid.Name = "txtAmountPaid"
        Me.txtAmountPaid.TabIndex = 36
        Me.txtAmountPaid.Text = ""
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(40, 320)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(48, 24)
        Me.cmdClose.TabIndex = 37
        Me.cmdClose.Text = "Close"
        '
        'DataGrid1
        '
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(112, 248)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(488, 136)
        Me.DataGrid1.TabIndex = 38
        Me.DataGrid1.Visible = False
        '
        'lblNavigate
        '
        Me.lblNavigate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavigate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblNavigate.Location = New System.Drawing.Point(160, 24)
        Me.lblNavigate.Name = "lblNavigate"
        Me.lblNavigate.Size = New System.Drawing.Size(184, 24)
        Me.lblNavigate.TabIndex = 39
        Me.lblNavigate.Text = "Navigate Result Set"
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.Location = New System.Drawing.Point(40, 256)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(48, 23)
        Me.cmdSave.TabIndex = 40
        Me.cmdSave.Text = "Save"
        '
        'frmSearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 389)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lblNavigate)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtAmountPaid)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtDatePaid)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtInvoiceDate)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtInvoiceNo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtEmployeeID)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtCompanyName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCompanyID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdClearFields)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.GroupBox3)
        Me.Name = "frmSearch"
        Me.Text = "Company Information -Browse & Update Ability"
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
