Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents cmdClearFields As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdNavigate3 As System.Windows.Forms.Button
    Friend WithEvents cmdNavigate2 As System.Windows.Forms.Button
    Friend WithEvents cmdNavigate1 As System.Windows.Forms.Button
    Friend WithEvents cmdNavigate0 As System.Windows.Forms.Button
    Friend WithEvents txtEmployeeID As System.Windows.Forms.TextBox
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtSalary As System.Windows.Forms.TextBox
    Friend WithEvents lblNavigate As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.cmdClearFields = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdNavigate3 = New System.Windows.Forms.Button()
        Me.cmdNavigate2 = New System.Windows.Forms.Button()
        Me.cmdNavigate1 = New System.Windows.Forms.Button()
        Me.cmdNavigate0 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtEmployeeID = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtLastName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSalary = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblNavigate = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        Me.cmdFind.Location = New System.Drawing.Point(40, 48)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(48, 24)
        Me.cmdFind.TabIndex = 0
        Me.cmdFind.Text = "Find"
        Me.cmdClearFields.Enabled = False
        Me.cmdClearFields.Location = New System.Drawing.Point(40, 80)
        Me.cmdClearFields.Name = "cmdClearFields"
        Me.cmdClearFields.Size = New System.Drawing.Size(48, 24)
        Me.cmdClearFields.TabIndex = 1
        Me.cmdClearFields.Text = "Clear"
        Me.cmdClose.Location = New System.Drawing.Point(40, 144)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(48, 23)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdNavigate3, Me.cmdNavigate2, Me.cmdNavigate1, Me.cmdNavigate0})
        Me.GroupBox1.Location = New System.Drawing.Point(152, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(192, 48)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Navigation"
        Me.cmdNavigate3.Location = New System.Drawing.Point(136, 16)
        Me.cmdNavigate3.Name = "cmdNavigate3"
        Me.cmdNavigate3.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate3.TabIndex = 3
        Me.cmdNavigate3.Text = ">>"
        Me.cmdNavigate2.Location = New System.Drawing.Point(96, 16)
        Me.cmdNavigate2.Name = "cmdNavigate2"
        Me.cmdNavigate2.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate2.TabIndex = 2
        Me.cmdNavigate2.Text = ">"
        Me.cmdNavigate1.Location = New System.Drawing.Point(56, 16)
        Me.cmdNavigate1.Name = "cmdNavigate1"
        Me.cmdNavigate1.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate1.TabIndex = 1
        Me.cmdNavigate1.Text = "<"
        Me.cmdNavigate0.Location = New System.Drawing.Point(16, 16)
        Me.cmdNavigate0.Name = "cmdNavigate0"
        Me.cmdNavigate0.Size = New System.Drawing.Size(40, 23)
        Me.cmdNavigate0.TabIndex = 0
        Me.cmdNavigate0.Text = "<<"
        Me.Label1.Location = New System.Drawing.Point(144, 136)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Employee ID"
        Me.txtEmployeeID.Location = New System.Drawing.Point(232, 136)
        Me.txtEmployeeID.Name = "txtEmployeeID"
        Me.txtEmployeeID.TabIndex = 5
        Me.txtEmployeeID.Text = ""
        Me.Label2.Location = New System.Drawing.Point(144, 176)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 23)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Last Name"
        Me.txtLastName.Location = New System.Drawing.Point(232, 177)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.TabIndex = 7
        Me.txtLastName.Text = ""
        Me.Label3.Location = New System.Drawing.Point(144, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 23)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "First Name"
        Me.txtFirstName.Location = New System.Drawing.Point(232, 209)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.TabIndex = 9
        Me.txtFirstName.Text = ""
        Me.Label4.Location = New System.Drawing.Point(392, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 23)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Email"
        Me.txtEmail.Location = New System.Drawing.Point(440, 176)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(120, 20)
        Me.txtEmail.TabIndex = 11
        Me.txtEmail.Text = ""
        Me.Label5.Location = New System.Drawing.Point(352, 208)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 23)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Current Salary"
        Me.txtSalary.Location = New System.Drawing.Point(440, 209)
        Me.txtSalary.Name = "txtSalary"
        Me.txtSalary.Size = New System.Drawing.Size(72, 20)
        Me.txtSalary.TabIndex = 13
        Me.txtSalary.Text = ""
        Me.GroupBox2.Location = New System.Drawing.Point(32, 32)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(64, 80)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Query"
        Me.lblNavigate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavigate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblNavigate.Location = New System.Drawing.Point(160, 16)
        Me.lblNavigate.Name = "lblNavigate"
        Me.lblNavigate.Size = New System.Drawing.Size(192, 24)
        Me.lblNavigate.TabIndex = 16
        Me.lblNavigate.Text = "Navigate Result Set"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 293)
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
        Me.Name = "frmSearch"
        Me.Text = "Employee Information - Browse Ability"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
