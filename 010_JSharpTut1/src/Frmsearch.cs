/*
 * A Windows Forms window that searches an EMPLOYEE table in a SQLBase database, lets the user step
 * through the matching rows, and writes edits back. Find opens its own connection, fills the
 * shared DataSet under the table name EMPLOYEE, and then binds five text boxes to that table's
 * columns. The four navigation buttons move the form's BindingContext position over that same
 * table, which changes what the bound boxes show. Save opens another connection and sends the
 * values currently in the boxes as one UPDATE keyed on the employee ID box. Find and Clear switch
 * each other's Enabled state, so Clear must be pressed before a second search.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.Data;
using Gupta.SQLBase.Data;

namespace JSharp_Tut1
{
    /**
    * Summary description for frmSearch.
    */
    public class frmSearch : System.Windows.Forms.Form
    {
        public System.Windows.Forms.GroupBox GroupBox1;
        public System.Windows.Forms.Button cmdNavigate0;
        public System.Windows.Forms.Button cmdNavigate1;
        public System.Windows.Forms.Button cmdNavigate2;
        public System.Windows.Forms.Button cmdNavigate3;
        public System.Windows.Forms.Label lblNavigate;
        public System.Windows.Forms.TextBox txtSalary;
        public System.Windows.Forms.Label Label5;
        public System.Windows.Forms.TextBox txtEmail;
        public System.Windows.Forms.Label Label4;
        public System.Windows.Forms.TextBox txtFirstName;
        public System.Windows.Forms.Label Label3;
        public System.Windows.Forms.TextBox txtLastName;
        public System.Windows.Forms.Label Label2;
        public System.Windows.Forms.TextBox txtEmployeeID;
        public System.Windows.Forms.Label Label1;
        public System.Windows.Forms.Button cmdClose;
        public System.Windows.Forms.Button cmdClearFields;
        public System.Windows.Forms.Button cmdFind;
        public System.Windows.Forms.Button cmdSave;
        public System.Windows.Forms.TextBox txtSearch;
        public System.Windows.Forms.Label Label6;
        public SQLBaseConnection conn = new SQLBaseConnection();
        public SQLBaseDataAdapter adapter = new SQLBaseDataAdapter();
        /// <summary>
        /// Holds the EMPLOYEE table that Find fills and that the bindings and navigation buttons
        /// read; it lives as long as the form does.
        /// </summary>
        public DataSet ds = new DataSet();
        public SQLBaseCommand UpdateCommand = new SQLBaseCommand();
        public String sWhere;
        public String sLastName;

        /**
        * Required designer variable.
        */
        private System.ComponentModel.Container components = null;

        public frmSearch()
        {
            //
            // Required for Windows Form Designer support
            //
            this.InitializeComponent();
        } //frmSearch

        /**
        * Clean up any resources being used.
        */
        protected override void Dispose(bool disposing)
        {
            if (disposing) {
                if (components != null) {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        } //Dispose

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        private void InitializeComponent()
        {
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.cmdNavigate0 = new System.Windows.Forms.Button();
            this.cmdNavigate0.Click += 
                new System.EventHandler(this.cmdNavigate0_Click);
            this.cmdNavigate1 = new System.Windows.Forms.Button();
            this.cmdNavigate1.Click += 
                new System.EventHandler(this.cmdNavigate1_Click);
            this.cmdNavigate2 = new System.Windows.Forms.Button();
            this.cmdNavigate2.Click += 
                new System.EventHandler(this.cmdNavigate2_Click);
            this.cmdNavigate3 = new System.Windows.Forms.Button();
            this.cmdNavigate3.Click += 
                new System.EventHandler(this.cmdNavigate3_Click);
            this.lblNavigate = new System.Windows.Forms.Label();
            this.txtSalary = new System.Windows.Forms.TextBox();
            this.Label5 = new System.Windows.Forms.Label();
            this.txtEmail = new System.Windows.Forms.TextBox();
            this.Label4 = new System.Windows.Forms.Label();
            this.txtFirstName = new System.Windows.Forms.TextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.txtLastName = new System.Windows.Forms.TextBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.txtEmployeeID = new System.Windows.Forms.TextBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.cmdClose = new System.Windows.Forms.Button();
            this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
            this.cmdClearFields = new System.Windows.Forms.Button();
            this.cmdClearFields.Click += 
                new System.EventHandler(this.cmdClearFields_Click);
            this.cmdFind = new System.Windows.Forms.Button();
            this.cmdFind.Click += new System.EventHandler(this.cmdFind_Click);
            this.cmdSave = new System.Windows.Forms.Button();
            this.cmdSave.Click += new System.EventHandler(this.cmdSave_Click);
            this.txtSearch = new System.Windows.Forms.TextBox();
            this.Label6 = new System.Windows.Forms.Label();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // GroupBox1
            // 
            GroupBox1.Controls.Add(this.cmdNavigate0);
            GroupBox1.Controls.Add(this.cmdNavigate1);
            GroupBox1.Controls.Add(this.cmdNavigate2);
            GroupBox1.Controls.Add(this.cmdNavigate3);
            GroupBox1.Location = new System.Drawing.Point(200, 64);
            GroupBox1.Name = "GroupBox1";
            GroupBox1.Size = new System.Drawing.Size(188, 48);
            GroupBox1.TabIndex = 48;
            GroupBox1.TabStop = false;
            GroupBox1.Text = "Navigation";
            // 
            // cmdNavigate0
            // 
            this.cmdNavigate0.Location = new System.Drawing.Point(16, 16);
            this.cmdNavigate0.Name = "cmdNavigate0";
            this.cmdNavigate0.Size = new System.Drawing.Size(40, 23);
            this.cmdNavigate0.TabIndex = 0;
            this.cmdNavigate0.Text = "<<";
            // 
            // cmdNavigate1
            // 
            this.cmdNavigate1.Location = new System.Drawing.Point(56, 16);
            this.cmdNavigate1.Name = "cmdNavigate1";
            this.cmdNavigate1.Size = new System.Drawing.Size(40, 23);
            this.cmdNavigate1.TabIndex = 1;
            this.cmdNavigate1.Text = "<";
            // 
            // cmdNavigate2
            // 
            this.cmdNavigate2.Location = new System.Drawing.Point(96, 16);
            this.cmdNavigate2.Name = "cmdNavigate2";
            this.cmdNavigate2.Size = new System.Drawing.Size(40, 23);
            this.cmdNavigate2.TabIndex = 2;
            this.cmdNavigate2.Text = ">";
            // 
            // cmdNavigate3
            // 
            this.cmdNavigate3.Location = new System.Drawing.Point(136, 16);
            this.cmdNavigate3.Name = "cmdNavigate3";
            this.cmdNavigate3.Size = new System.Drawing.Size(40, 23);
            this.cmdNavigate3.TabIndex = 3;
            this.cmdNavigate3.Text = ">>";
            // 
            // lblNavigate
            // 
            this.lblNavigate.Font = new System.Drawing.Font("Microsoft Sans Serif", 
                12f, System.Drawing.FontStyle.Bold, 
                System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.lblNavigate.ForeColor = System.Drawing.Color.FromArgb(128, 128, 
                255);
            this.lblNavigate.Location = new System.Drawing.Point(160, 29);
            this.lblNavigate.Name = "lblNavigate";
            this.lblNavigate.Size = new System.Drawing.Size(192, 24);
            this.lblNavigate.TabIndex = 47;
            this.lblNavigate.Text = "Navigate Result Set";
            // 
            // txtSalary
            // 
            this.txtSalary.Location = new System.Drawing.Point(440, 222);
            this.txtSalary.Name = "txtSalary";
            this.txtSalary.Size = new System.Drawing.Size(72, 20);
            this.txtSalary.TabIndex = 46;
            this.txtSalary.Text = "";
            // 
            // Label5
            // 
            this.Label5.Location = new System.Drawing.Point(352, 221);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(80, 23);
            this.Label5.TabIndex = 45;
            this.Label5.Text = "Current Salary";
            // 
            // txtEmail
            // 
            this.txtEmail.Location = new System.Drawing.Point(440, 189);
            this.txtEmail.Name = "txtEmail";
            this.txtEmail.Size = new System.Drawing.Size(120, 20);
            this.txtEmail.TabIndex = 44;
            this.txtEmail.Text = "";
            // 
            // Label4
            // 
            this.Label4.Location = new System.Drawing.Point(392, 189);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(40, 23);
            this.Label4.TabIndex = 43;
            this.Label4.Text = "Email";
            // 
            // txtFirstName
            // 
            this.txtFirstName.Location = new System.Drawing.Point(232, 222);
            this.txtFirstName.Name = "txtFirstName";
            this.txtFirstName.TabIndex = 42;
            this.txtFirstName.Text = "";
            // 
            // Label3
            // 
            this.Label3.Location = new System.Drawing.Point(144, 221);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(64, 23);
            this.Label3.TabIndex = 41;
            this.Label3.Text = "First Name";
            // 
            // txtLastName
            // 
            this.txtLastName.Location = new System.Drawing.Point(232, 190);
            this.txtLastName.Name = "txtLastName";
            this.txtLastName.TabIndex = 40;
            this.txtLastName.Text = "";
            // 
            // Label2
            // 
            this.Label2.Location = new System.Drawing.Point(144, 189);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(64, 23);
            this.Label2.TabIndex = 39;
            this.Label2.Text = "Last Name";
            // 
            // txtEmployeeID
            // 
            this.txtEmployeeID.Location = new System.Drawing.Point(232, 149);
            this.txtEmployeeID.Name = "txtEmployeeID";
            this.txtEmployeeID.TabIndex = 38;
            this.txtEmployeeID.Text = "";
            // 
            // Label1
            // 
            this.Label1.Location = new System.Drawing.Point(144, 149);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(80, 23);
            this.Label1.TabIndex = 37;
            this.Label1.Text = "Employee ID";
            // 
            // cmdClose
            // 
            this.cmdClose.Location = new System.Drawing.Point(40, 176);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new System.Drawing.Size(48, 23);
            this.cmdClose.TabIndex = 36;
            this.cmdClose.Text = "Close";
            // 
            // cmdClearFields
            // 
            this.cmdClearFields.Enabled = false;
            this.cmdClearFields.Location = new System.Drawing.Point(40, 93);
            this.cmdClearFields.Name = "cmdClearFields";
            this.cmdClearFields.Size = new System.Drawing.Size(48, 24);
            this.cmdClearFields.TabIndex = 35;
            this.cmdClearFields.Text = "Clear";
            // 
            // cmdFind
            // 
            this.cmdFind.Location = new System.Drawing.Point(40, 61);
            this.cmdFind.Name = "cmdFind";
            this.cmdFind.Size = new System.Drawing.Size(48, 24);
            this.cmdFind.TabIndex = 34;
            this.cmdFind.Text = "Find";
            // 
            // cmdSave
            // 
            this.cmdSave.Location = new System.Drawing.Point(40, 136);
            this.cmdSave.Name = "cmdSave";
            this.cmdSave.Size = new System.Drawing.Size(48, 23);
            this.cmdSave.TabIndex = 51;
            this.cmdSave.Text = "Save";
            // 
            // txtSearch
            // 
            this.txtSearch.BackColor = System.Drawing.Color.FromArgb(255, 255, 
                192);
            this.txtSearch.Location = new System.Drawing.Point(232, 120);
            this.txtSearch.Name = "txtSearch";
            this.txtSearch.TabIndex = 50;
            this.txtSearch.Text = "";
            // 
            // Label6
            // 
            this.Label6.Location = new System.Drawing.Point(144, 120);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(72, 16);
            this.Label6.TabIndex = 49;
            this.Label6.Text = "Sounds like";
            // 
            // frmSearch
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(600, 273);
            this.Controls.Add(this.cmdSave);
            this.Controls.Add(this.txtSearch);
            this.Controls.Add(this.Label6);
            this.Controls.Add(this.GroupBox1);
            this.Controls.Add(this.lblNavigate);
            this.Controls.Add(this.txtSalary);
            this.Controls.Add(this.Label5);
            this.Controls.Add(this.txtEmail);
            this.Controls.Add(this.Label4);
            this.Controls.Add(this.txtFirstName);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.txtLastName);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.txtEmployeeID);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.cmdClose);
            this.Controls.Add(this.cmdClearFields);
            this.Controls.Add(this.cmdFind);
            this.Name = "frmSearch";
            this.Text = "Employee Information - Browse & Update Ability";
            GroupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
        } //InitializeComponent

        /**
        * The main entry point for the application.
        */
        [System.STAThread]
        public static void Main(String[] args)
        {
            // Runs the message loop with this form as the main window, so the application exits
            // when the form closes.
            Application.Run(new frmSearch());
        } //main

        /// <summary>
        /// Each data member names the table and then the column, for example "EMPLOYEE.LAST_NAME",
        /// so all five boxes follow the one currency manager that BindingContext[ds, "EMPLOYEE"]
        /// returns in the navigation handlers.
        /// </summary>
        private void CreateDataBindings()
        {
            // Clearing first matters because Find can run again after Clear; adding a second Text
            // binding to a box that already has one throws an ArgumentException.
            this.txtEmployeeID.DataBindings.Clear();
            this.txtLastName.DataBindings.Clear();
            this.txtFirstName.DataBindings.Clear();
            this.txtEmail.DataBindings.Clear();
            this.txtSalary.DataBindings.Clear();
            this.txtEmployeeID.DataBindings.Add("Text", ds, 
                "EMPLOYEE.EMPLOYEE_ID");
            this.txtLastName.DataBindings.Add("Text", ds, 
                "EMPLOYEE.LAST_NAME");
            this.txtFirstName.DataBindings.Add("Text", ds, 
                "EMPLOYEE.FIRST_NAME");
            this.txtEmail.DataBindings.Add("Text", ds, "EMPLOYEE.EMAIL");
            this.txtSalary.DataBindings.Add("Text", ds, 
                "EMPLOYEE.CURRENT_SALARY");
        } //CreateDataBindings

        private void cmdFind_Click(Object sender, System.EventArgs e)
        {
            // Each handler builds and opens its own connection; this local hides the conn field,
            // which this handler does not use.
            SQLBaseConnection conn = new SQLBaseConnection(
                "data source=island; uid = sysadm; pwd= PASSWORD_PLACEHOLDER; " 
                + "ini=D:\\Gupta\\SQLBase 8.5\\sql.ini ");
            conn.Open();
            // A non-empty search compares SOUNDEX codes, so a spelling that sounds like the stored
            // last name still matches. Both branches use the same :sLastName placeholder, so the
            // single parameter added below serves either query.
            if (txtSearch.Text.Length != 0) {
                sWhere = "WHERE @SOUNDEX(LAST_NAME) = "
                    + "@SOUNDEX(:sLastName)";
            } 
            else {
                sWhere = "WHERE LAST_NAME NOT LIKE :sLastName";
            }
            try {
                SQLBaseCommand selectCmd = new SQLBaseCommand("SELECT EMPLOYEE_ID, "
                    + "LAST_NAME, FIRST_NAME, EMAIL,CURRENT_SALARY FROM EMPLOYEE " 
                    + sWhere, conn);
                this.adapter.SelectCommand = selectCmd;
                selectCmd.Parameters.Add("sLastName", DbType.String);
                
                // The parameter value is always the raw search text, including the empty string
                // when the box is blank.
                selectCmd.Parameters["sLastName"].Value = this.txtSearch.Text;
                // Fill adds rows to an existing table, so without this step the rows from an
                // earlier search would stay mixed in with the new results.
                if (ds.Tables.Contains("EMPLOYEE")) {
                    ds.Tables["EMPLOYEE"].Clear();
                }
                // On the first call, Fill creates the EMPLOYEE table inside ds, which the
                // navigation handlers check for.
                this.adapter.Fill(ds, "EMPLOYEE");
            } //try
            catch (SQLBaseException error) {
                System.Windows.Forms.MessageBox.Show(error.ErrorMessage);
                // Nothing was loaded, so there is nothing to bind and Find stays enabled.
                return;
            }
            finally {
                // Runs after a successful fill and also after the early return in the catch, so
                // the connection is closed on both paths.
                conn.Close();
            }
            // Bindings are made only after the table exists, because binding to a missing
            // "EMPLOYEE" member would fail.
            this.CreateDataBindings();
            this.cmdFind.Enabled = false;
            this.cmdClearFields.Enabled = true;
        } //cmdFind_Click

        private void cmdNavigate0_Click(Object sender, System.EventArgs e)
        {
            // Before the first Find there is no EMPLOYEE table to move in.
            if (!ds.Tables.Contains("EMPLOYEE")) return;
            this.BindingContext[ds, "EMPLOYEE"].Position = 0;
        } //cmdNavigate0_Click

        private void cmdNavigate1_Click(Object sender, System.EventArgs e)
        {
            if (!ds.Tables.Contains("EMPLOYEE")) return;
            // Previous moves only while the position is above 0, so pressing it on the first row
            // does nothing.
            if (this.BindingContext[ds, "EMPLOYEE"].Position 
                > 0)
            {
                this.BindingContext[ds, "EMPLOYEE"]
                    .Position = this.BindingContext[ds, 
                        "EMPLOYEE"].Position - 1;
            }
        } //cmdNavigate1_Click

        private void cmdNavigate2_Click(Object sender, System.EventArgs e)
        {
            if (!ds.Tables.Contains("EMPLOYEE")) return;
            // With 3 rows the positions are 0 to 2, so Next advances only while the position is
            // below 2.
            if (this.BindingContext[ds, "EMPLOYEE"].Position 
                < (ds.Tables["EMPLOYEE"].Rows.Count - 1))
            {
                this.BindingContext[ds, "EMPLOYEE"]
                    .Position = this.BindingContext[ds, 
                        "EMPLOYEE"].Position + 1;
            }
        } //cmdNavigate2_Click

        private void cmdNavigate3_Click(Object sender, System.EventArgs e)
        {
            if (!ds.Tables.Contains("EMPLOYEE")) return;
            // Jumps to the last index, which is Rows.Count - 1; with 4 rows this is position 3.
            this.BindingContext[ds, "EMPLOYEE"]
                .Position = (ds.Tables["EMPLOYEE"].Rows.Count - 1);
        } //cmdNavigate3_Click

        /// <summary>
        /// Only resets the boxes and buttons. The DataSet and its bindings stay in place until the
        /// next Find clears and rebuilds them.
        /// </summary>
        private void cmdClearFields_Click(Object sender, System.EventArgs e)
        {
            this.txtEmployeeID.Clear();
            this.txtLastName.Clear();
            this.txtFirstName.Clear();
            this.txtEmail.Clear();
            this.txtSalary.Clear();
            this.txtSearch.Clear();
            this.cmdFind.Enabled = true;
            this.cmdClearFields.Enabled = false;
        } //cmdClearFields_Click

        private void cmdClose_Click(Object sender, System.EventArgs e)
        {
            this.Dispose();
            this.Close();
        } //cmdClose_Click

        /// <summary>
        /// The UPDATE takes its five values from the text boxes rather than from the DataSet rows,
        /// so it writes whatever is on screen. Its WHERE clause matches the row on the ID box
        /// alone.
        /// </summary>
        private void cmdSave_Click(Object sender, System.EventArgs e)
        {
            SQLBaseConnection conn = new SQLBaseConnection(
                "data source=island; uid = sysadm; pwd= PASSWORD_PLACEHOLDER; "
                + "ini=D:\\Gupta\\SQLBase 8.5\\sql.ini ");
            conn.Open();
            SQLBaseCommand updateCmd;

            updateCmd = new SQLBaseCommand("UPDATE EMPLOYEE SET LAST_NAME=:"
                + "sLastName, FIRST_NAME=:sFirstName, EMAIL=:sEmail, "
                + "CURRENT_SALARY=:sSalary WHERE EMPLOYEE_ID=:sEmployeeID",conn);
            updateCmd.Parameters.Add("sLastName", DbType.String, "LAST_NAME");
            updateCmd.Parameters.Add("sFirstName", DbType.String, "FIRST_NAME");
            updateCmd.Parameters.Add("sEmail", DbType.String, "EMAIL");
            // The salary is sent as a string type, so the server has to convert it to its column
            // type.
            updateCmd.Parameters.Add("sSalary", DbType.String, "CURRENT_SALARY");
            updateCmd.Parameters.Add("sEmployeeID", DbType.String, "EMPLOYEE_ID");

            updateCmd.Parameters["sLastName"].Value = this.txtLastName.Text;
            updateCmd.Parameters["sFirstName"].Value = this.txtFirstName.Text;
            updateCmd.Parameters["sEmail"].Value = this.txtEmail.Text;
            updateCmd.Parameters["sSalary"].Value = this.txtSalary.Text;
            updateCmd.Parameters["sEmployeeID"].Value = this.txtEmployeeID.Text;

            // The message appears only when exactly one row changed; if no row matches the ID, no
            // message is shown.
            // A value the server refuses, such as a salary that is not a number, shows its error.
            try {
                // ExecuteNonQuery returns the number of affected rows, and the message depends on
                // that count being 1.
                if (updateCmd.ExecuteNonQuery() == 1) {
                    MessageBox.Show("Record Updated", "Message");
                }
            }
            catch (SQLBaseException error) {
                MessageBox.Show(error.ErrorMessage);
            }
            finally {
                // Closes the connection whether the update succeeded or threw.
                conn.Close();
            }
        } //cmdSave_Click
    } //frmSearch
}
