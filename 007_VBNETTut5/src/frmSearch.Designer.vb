Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents lblNavigate As System.Windows.Forms.Label
    Friend WithEvents txtSalary As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtEmployeeID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdNavigate3 As System.Windows.Forms.Button
    Friend WithEvents cmdNavigate2 As System.Windows.Forms.Button
    Friend WithEvents cmdNavigate1 As System.Windows.Forms.Button
    Friend WithEvents cmdNavigate0 As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdClearFields As System.Windows.Forms.Button
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents photo As System.Windows.Forms.PictureBox
    Friend WithEvents dlgDialog As AxMSComDlg.AxCommonDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSearch))
        Me.lblNavigate = New System.Windows.Forms.Label
        Me.txtSalary = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtFirstName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtLastName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtEmployeeID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdNavigate3 = New System.Windows.Forms.Button
        Me.cmdNavigate2 = New System.Windows.Forms.Button
        Me.cmdNavigate1 = New System.Windows.Forms.Button
        Me.cmdNavigate0 = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdClearFields = New System.Windows.Forms.Button
        Me.cmdFind = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdSave = New System.Windows.Forms.Button
        Me.photo = New System.Windows.Forms.PictureBox
        Me.dlgDialog = New AxMSComDlg.AxCommonDialog
        Me.GroupBox1.SuspendLayout()
        CType(Me.dlgDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNavigate
        '
        Me.lblNavigate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavigate.ForeColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(128, Byte), CType(255, Byte))
        Me.lblNavigate.Location = New System.Drawing.Point(132, 29)
        Me.lblNavigate.Name = "lblNavigate"
        Me.lblNavigate.Size = New System.Drawing.Size(192, 24)
        Me.lblNavigate.TabIndex = 32
        Me.lblNavigate.Text = "Navigate Result Set"
        '
        'txtSalary
        '
        Me.txtSalary.Location = New System.Drawing.Point(412, 222)
        Me.txtSalary.Name = "txtSalary"
        Me.txtSalary.Size = New System.Drawing.Size(72, 20)
        Me.txtSalary.TabIndex = 30
        Me.txtSalary.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(324, 221)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 23)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Current Salary"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(412, 189)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(120, 20)
        Me.txtEmail.TabIndex = 28
        Me.txtEmail.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(364, 189)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 23)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Email"
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(204, 222)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.TabIndex = 26
        Me.txtFirstName.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(116, 221)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 23)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "First Name"
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(204, 190)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.TabIndex = 24
        Me.txtLastName.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(116, 189)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 23)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Last Name"
        '
        'txtEmployeeID
        '
        Me.txtEmployeeID.Location = New System.Drawing.Point(204, 149)
        Me.txtEmployeeID.Name = "txtEmployeeID"
        Me.txtEmployeeID.TabIndex = 22
        Me.txtEmployeeID.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(116, 149)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Employee ID"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdNavigate3)
        Me.GroupBox1.Controls.Add(Me.cmdNavigate2)
        Me.GroupBox1.Controls.Add(Me.cmdNavigate1)
        Me.GroupBox1.Controls.Add(Me.cmdNavigate0)
        Me.GroupBox1.Location = New System.Drawing.Point(124, 69)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(192, 48)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Navigation"
        '
        'cmdNavigate3
        '
        Me.cmdNavigate3.Location = New System.Drawing.Point(136, 16)
        Me.cmdNavigate3.Name = "cmdNavigate3"
        Me.cmdNavigate3.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate3.TabIndex = 3
        Me.cmdNavigate3.Text = ">>"
        '
        'cmdNavigate2
        '
        Me.cmdNavigate2.Location = New System.Drawing.Point(96, 16)
        Me.cmdNavigate2.Name = "cmdNavigate2"
        Me.cmdNavigate2.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate2.TabIndex = 2
        Me.cmdNavigate2.Text = ">"
        '
        'cmdNavigate1
        '
        Me.cmdNavigate1.Location = New System.Drawing.Point(56, 16)
        Me.cmdNavigate1.Name = "cmdNavigate1"
        Me.cmdNavigate1.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate1.TabIndex = 1
        Me.cmdNavigate1.Text = "<"
        '
        'cmdNavigate0
        '
        Me.cmdNavigate0.Location = New System.Drawing.Point(16, 16)
        Me.cmdNavigate0.Name = "cmdNavigate0"
        Me.cmdNavigate0.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate0.TabIndex = 0
        Me.cmdNavigate0.Text = "<<"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(16, 176)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(48, 23)
        Me.cmdClose.TabIndex = 19
        Me.cmdClose.Text = "Close"
        '
        'cmdClearFields
        '
        Me.cmdClearFields.Location = New System.Drawing.Point(12, 93)
        Me.cmdClearFields.Name = "cmdClearFields"
        Me.cmdClearFields.Size = New System.Drawing.Size(48, 24)
        Me.cmdClearFields.TabIndex = 18
        Me.cmdClearFields.Text = "Clear"
        '
        'cmdFind
        '
        Me.cmdFind.Location = New System.Drawing.Point(12, 61)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(48, 24)
        Me.cmdFind.TabIndex = 17
        Me.cmdFind.Text = "Find"
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(4, 45)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(64, 80)
        Me.GroupBox2.TabIndex = 31
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Query"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(16, 136)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(48, 23)
        Me.cmdSave.TabIndex = 33
        Me.cmdSave.Text = "Save"
        '
        'photo
        '
        Me.photo.Location = New System.Drawing.Point(376, 56)
        Me.photo.Name = "photo"
        Me.photo.Size = New System.Drawing.Size(104, 80)
        Me.photo.TabIndex = 34
        Me.photo.TabStop = False
        Me.photo.Visible = False
        '
        'dlgDialog
        '
        Me.dlgDialog.Enabled = True
        Me.dlgDialog.Location = New System.Drawing.Point(32, 224)
        Me.dlgDialog.Name = "dlgDialog"
        Me.dlgDialog.OcxState = CType(resources.GetObject("dlgDialog.OcxState"), System.Windows.Forms.AxHost.State)
        Me.dlgDialog.Size = New System.Drawing.Size(32, 32)
        Me.dlgDialog.TabIndex = 35
        '
        'frmSearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(552, 277)
        Me.Controls.Add(Me.photo)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lblNavigate)
        Me.Controls.Add(Me.txtSalary)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtFirstName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtLastName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtEmployeeID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdClearFields)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.dlgDialog)
        Me.Name = "frmSearch"
        Me.Text = "Employee Information - Browse Ability"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dlgDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
