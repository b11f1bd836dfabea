/*
 * A Windows Forms window that loads all rows of the EMPLOYEE table into one shared DataSet and
 * lets the user step through them. Find queries the database, fills the DataSet and then binds the
 * five text boxes to its columns. The form's BindingContext for that table then drives the four
 * navigation buttons. Clear empties the DataSet and re-enables Find, so Find and Clear take turns.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Gupta.SQLBase.Data ;
using System.Data ;

namespace CSharp_Tut1
{
	public partial class frmSearch : System.Windows.Forms.Form
	{
		public frmSearch()
		{
			conn = new SQLBaseConnection ();
			adapter = new SQLBaseDataAdapter ();
			ds = new DataSet () ;
			components = null;
			InitializeComponent();
		}
		// Clean up any resources being used
		protected override void Dispose( bool disposing )
		{
			if( disposing && (components != null) )
				components.Dispose();
			base.Dispose( disposing );
		}

		
		
		private void InitializeComponent()
		{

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
            this.cmdNavigate3 = new System.Windows.Forms.Button();
            this.cmdNavigate2 = new System.Windows.Forms.Button();
            this.cmdNavigate1 = new System.Windows.Forms.Button();
            this.cmdNavigate0 = new System.Windows.Forms.Button();
            this.cmdClose = new System.Windows.Forms.Button();
            this.cmdClearFields = new System.Windows.Forms.Button();
            this.cmdFind = new System.Windows.Forms.Button();
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblNavigate
            // 
            this.lblNavigate.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblNavigate.ForeColor = System.Drawing.Color.FromArgb(((byte)(128)), ((byte)(128)), ((byte)(255)));
            this.lblNavigate.Location = new System.Drawing.Point(140, 29);
            this.lblNavigate.Name = "lblNavigate";
            this.lblNavigate.Size = new System.Drawing.Size(192, 24);
            this.lblNavigate.TabIndex = 32;
            this.lblNavigate.Text = "Navigate Result Set";
            // 
            // txtSalary
            // 
            this.txtSalary.Location = new System.Drawing.Point(420, 222);
            this.txtSalary.Name = "txtSalary";
            this.txtSalary.Size = new System.Drawing.Size(72, 20);
            this.txtSalary.TabIndex = 30;
            this.txtSalary.Text = "";
            // 
            // Label5
            // 
            this.Label5.Location = new System.Drawing.Point(332, 221);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(80, 23);
            this.Label5.TabIndex = 29;
            this.Label5.Text = "Current Salary";
            // 
            // txtEmail
            // 
            this.txtEmail.Location = new System.Drawing.Point(420, 189);
            this.txtEmail.Name = "txtEmail";
            this.txtEmail.Size = new System.Drawing.Size(120, 20);
            this.txtEmail.TabIndex = 28;
            this.txtEmail.Text = "";
            // 
            // Label4
            // 
            this.Label4.Location = new System.Drawing.Point(372, 189);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(40, 23);
            this.Label4.TabIndex = 27;
            this.Label4.Text = "Email";
            // 
            // txtFirstName
            // 
            this.txtFirstName.Location = new System.Drawing.Point(212, 222);
            this.txtFirstName.Name = "txtFirstName";
            this.txtFirstName.TabIndex = 26;
            this.txtFirstName.Text = "";
            // 
            // Label3
            // 
            this.Label3.Location = new System.Drawing.Point(124, 221);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(64, 23);
            this.Label3.TabIndex = 25;
            this.Label3.Text = "First Name";
            // 
            // txtLastName
            // 
            this.txtLastName.Location = new System.Drawing.Point(212, 190);
            this.txtLastName.Name = "txtLastName";
            this.txtLastName.TabIndex = 24;
            this.txtLastName.Text = "";
            // 
            // Label2
            // 
            this.Label2.Location = new System.Drawing.Point(124, 189);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(64, 23);
            this.Label2.TabIndex = 23;
            this.Label2.Text = "Last Name";
            // 
            // txtEmployeeID
            // 
            this.txtEmployeeID.Location = new System.Drawing.Point(212, 149);
            this.txtEmployeeID.Name = "txtEmployeeID";
            this.txtEmployeeID.TabIndex = 22;
            this.txtEmployeeID.Text = "";
            // 
            // Label1
            // 
            this.Label1.Location = new System.Drawing.Point(124, 149);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(80, 23);
            this.Label1.TabIndex = 21;
            this.Label1.Text = "Employee ID";
            // 
            // cmdNavigate3
            // 
            this.cmdNavigate3.Location = new System.Drawing.Point(136, 16);
            this.cmdNavigate3.Name = "cmdNavigate3";
            this.cmdNavigate3.Size = new System.Drawing.Size(40, 23);
            this.cmdNavigate3.TabIndex = 3;
            this.cmdNavigate3.Text = ">>";
            this.cmdNavigate3.Click += new System.EventHandler(this.cmdNavigate3_Click_1);
            // 
            // cmdNavigate2
            // 
            this.cmdNavigate2.Location = new System.Drawing.Point(96, 16);
            this.cmdNavigate2.Name = "cmdNavigate2";
            this.cmdNavigate2.Size = new System.Drawing.Size(40, 23);
            this.cmdNavigate2.TabIndex = 2;
            this.cmdNavigate2.Text = ">";
            this.cmdNavigate2.Click += new System.EventHandler(this.cmdNavigate2_Click);
            // 
            // cmdNavigate1
            // 
            this.cmdNavigate1.Location = new System.Drawing.Point(56, 16);
            this.cmdNavigate1.Name = "cmdNavigate1";
            this.cmdNavigate1.Size = new System.Drawing.Size(40, 23);
            this.cmdNavigate1.TabIndex = 1;
            this.cmdNavigate1.Text = "<";
            this.cmdNavigate1.Click += new System.EventHandler(this.cmdNavigate1_Click);
            // 
            // cmdNavigate0
            // 
            this.cmdNavigate0.Location = new System.Drawing.Point(16, 16);
            this.cmdNavigate0.Name = "cmdNavigate0";
            this.cmdNavigate0.Size = new System.Drawing.Size(40, 23);
            this.cmdNavigate0.TabIndex = 0;
            this.cmdNavigate0.Text = "<<";
            this.cmdNavigate0.Click += new System.EventHandler(this.cmdNavigate0_Click);
            // 
            // cmdClose
            // 
            this.cmdClose.Location = new System.Drawing.Point(20, 157);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new System.Drawing.Size(48, 23);
            this.cmdClose.TabIndex = 19;
            this.cmdClose.Text = "Close";
            this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
            // 
            // cmdClearFields
            // 
            this.cmdClearFields.Enabled = false;
            this.cmdClearFields.Location = new System.Drawing.Point(20, 93);
            this.cmdClearFields.Name = "cmdClearFields";
            this.cmdClearFields.Size = new System.Drawing.Size(48, 24);
            this.cmdClearFields.TabIndex = 18;
            this.cmdClearFields.Text = "Clear";
            this.cmdClearFields.Click += new System.EventHandler(this.cmdClearFields_Click);
            // 
            // cmdFind
            // 
            this.cmdFind.Location = new System.Drawing.Point(20, 61);
            this.cmdFind.Name = "cmdFind";
            this.cmdFind.Size = new System.Drawing.Size(48, 24);
            this.cmdFind.TabIndex = 17;
            this.cmdFind.Text = "Find";
            this.cmdFind.Click += new System.EventHandler(this.cmdFind_Click);
            // 
            // GroupBox1
            // 
            this.GroupBox1.Controls.Add(this.cmdNavigate0);
            this.GroupBox1.Controls.Add(this.cmdNavigate1);
            this.GroupBox1.Controls.Add(this.cmdNavigate2);
            this.GroupBox1.Controls.Add(this.cmdNavigate3);
            this.GroupBox1.Location = new System.Drawing.Point(180, 64);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(188, 48);
            this.GroupBox1.TabIndex = 33;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Navigation";
            // 
            // frmSearch
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(552, 273);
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
            this.Text = "Employee Information - Browse Ability";
            this.GroupBox1.ResumeLayout(false);
            this.ResumeLayout(false);

		}

		[STAThread]
		
		static void Main() 
		{
			Application.Run(new frmSearch() );
		}

		private void CreateDataBindings()
		{


			// Old bindings are removed first, because adding a second binding to the same Text
			// property would throw on a repeated Find.
			txtEmployeeID.DataBindings.Clear() ;
			
			txtLastName.DataBindings.Clear() ;
			
			txtFirstName.DataBindings.Clear() ;
			
			txtEmail.DataBindings.Clear() ;
			
			txtSalary.DataBindings.Clear();
			
			txtEmployeeID.DataBindings.Add( "Text", ds, "EMPLOYEE.EMPLOYEE_ID" ) ; 
			
			txtLastName.DataBindings.Add( "Text", ds, "EMPLOYEE.LAST_NAME" ) ;
			
			txtFirstName.DataBindings.Add( "Text", ds, "EMPLOYEE.FIRST_NAME" ) ;
			
			txtEmail.DataBindings.Add( "Text", ds, "EMPLOYEE.EMAIL" ) ;
			
			txtSalary.DataBindings.Add( "Text", ds, "EMPLOYEE.CURRENT_SALARY" ) ;
		
			
		}
		

		private void cmdFind_Click(object sender, System.EventArgs e)
		{
			string strConn =  "data source=island; uid = sysadm; pwd= <password>" + ";ini=D:\\Gupta\\SQLBase 8.5\\sql.ini" ;		

			SQLBaseConnection sqlCon = new  SQLBaseConnection (strConn) ;
			sqlCon.Open() ;

			try
			{
				adapter.SelectCommand = new SQLBaseCommand("SELECT EMPLOYEE_ID, LAST_NAME, FIRST_NAME, EMAIL,CURRENT_SALARY FROM EMPLOYEE", sqlCon ) ;
				adapter.Fill( ds,"EMPLOYEE" ) ;
			}
			catch ( SQLBaseException se )
			{
				MessageBox.Show ( se.ErrorMessage ) ;
				// Nothing was loaded, so there is nothing to bind and Find stays enabled.
				return ;
			}
			finally
			{
				// Runs on both the success path and the early return from the catch, so the
				// connection is closed either way.
				sqlCon.Close () ;
			}

			CreateDataBindings() ;
			cmdFind.Enabled = false ;
			cmdClearFields.Enabled = true;
		}

		
		private void cmdNavigate0_Click(object sender, System.EventArgs e)
		{
			// Before the first Find there is no EMPLOYEE table to move in.
			if ( !ds.Tables.Contains ( "EMPLOYEE" ) ) return ;
			this.BindingContext [ ds, "EMPLOYEE" ].Position = 0 ;
		}

		private void cmdNavigate1_Click(object sender, System.EventArgs e)
		{
			if ( !ds.Tables.Contains ( "EMPLOYEE" ) ) return ;
			BindingManagerBase  bmb = this.BindingContext [ ds, "EMPLOYEE" ] ;
			// The binding manager clamps out-of-range positions, so pressing this on row 0 leaves
			// the position at 0.
			bmb.Position = bmb.Position - 1 ;
		}

		private void cmdNavigate2_Click(object sender, System.EventArgs e)
		{
			if ( !ds.Tables.Contains ( "EMPLOYEE" ) ) return ;
			BindingManagerBase bmb = this.BindingContext [ ds, "EMPLOYEE" ] ;
			bmb.Position = bmb.Position + 1;
		}

		private void cmdNavigate3_Click_1(object sender, System.EventArgs e)
		{
			if ( !ds.Tables.Contains ( "EMPLOYEE" ) ) return ;
			BindingManagerBase bmb = this.BindingContext [ ds, "EMPLOYEE" ] ;
			// Adding Count always overshoots the end, and clamping lands on the last row. For
			// example, with 10 rows at position 3 the target is 13, which becomes 9.
			bmb.Position =  (bmb.Position) + (this.BindingContext [ ds, "EMPLOYEE" ].Count) ;
		}

		private void cmdClearFields_Click(object sender, System.EventArgs e)
		{
			txtEmployeeID.Clear();
			
			txtLastName.Clear();
			
			txtFirstName.Clear() ;
			
			txtEmail.Clear();
			
			txtSalary.Clear();

			// Only the rows are removed and the EMPLOYEE table stays, so the navigation guards
			// still pass while the bound boxes show nothing.
			ds.Clear();

			//Once User pushes 'Clear'

			cmdFind.Enabled = true;
			cmdClearFields.Enabled = false;
		}

		private void cmdClose_Click(object sender, System.EventArgs e)
		{
			Dispose();

		}
	

		
	}
}
