/*
 * A Windows Forms screen that loads every employee row into a shared DataSet, binds five text
 * boxes to its EMPLOYEE table and lets the user step through the rows, showing each row's stored
 * picture. Find fills the DataSet and calls CreateDataBindings. The four navigation handlers move
 * the form's BindingContext position for EMPLOYEE and pass the new position to ShowPhoto, because
 * the picture box has no binding of its own. Clear empties the DataSet and swaps which of Find and
 * Clear is enabled. Save reads an image file from disk and writes its bytes to the PHOTO1 column
 * of the row whose ID is in the employee ID box, through a separate UPDATE on a new connection.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.IO;
using Gupta.SQLBase.Data;

namespace JSharp_Tut5
{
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
		public SQLBaseConnection conn;
		public SQLBaseDataAdapter adapter  ;
		/// <summary>
		/// Shared by Find, the bindings, navigation, ShowPhoto and Clear; its EMPLOYEE table exists
		/// only after the first successful Fill, and Clear removes the rows but keeps the table.
		/// </summary>
		public DataSet ds;
		private System.Windows.Forms.PictureBox photo;
		private System.Windows.Forms.Button cmdSave;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// The adapter made here is reused by every Find, while conn is replaced each time
		/// SavePictureToDB runs.
		/// </summary>
		public frmSearch()
		{
			conn = new SQLBaseConnection();
			adapter = new SQLBaseDataAdapter();
			ds = new DataSet();
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.GroupBox1 = new System.Windows.Forms.GroupBox();
			this.cmdNavigate0 = new System.Windows.Forms.Button();
			this.cmdNavigate1 = new System.Windows.Forms.Button();
			this.cmdNavigate2 = new System.Windows.Forms.Button();
			this.cmdNavigate3 = new System.Windows.Forms.Button();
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
			this.cmdClearFields = new System.Windows.Forms.Button();
			this.cmdFind = new System.Windows.Forms.Button();
			this.photo = new System.Windows.Forms.PictureBox();
			this.cmdSave = new System.Windows.Forms.Button();
			this.GroupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox1
			// 
			this.GroupBox1.Controls.AddRange(new System.Windows.Forms.Control[] {
																					this.cmdNavigate0,
																					this.cmdNavigate1,
																					this.cmdNavigate2,
																					this.cmdNavigate3});
			this.GroupBox1.Location = new System.Drawing.Point(200, 64);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(188, 48);
			this.GroupBox1.TabIndex = 48;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "Navigation";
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
			// cmdNavigate1
			// 
			this.cmdNavigate1.Location = new System.Drawing.Point(56, 16);
			this.cmdNavigate1.Name = "cmdNavigate1";
			this.cmdNavigate1.Size = new System.Drawing.Size(40, 23);
			this.cmdNavigate1.TabIndex = 1;
			this.cmdNavigate1.Text = "<";
			this.cmdNavigate1.Click += new System.EventHandler(this.cmdNavigate1_Click);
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
			// cmdNavigate3
			// 
			this.cmdNavigate3.Location = new System.Drawing.Point(136, 16);
			this.cmdNavigate3.Name = "cmdNavigate3";
			this.cmdNavigate3.Size = new System.Drawing.Size(40, 23);
			this.cmdNavigate3.TabIndex = 3;
			this.cmdNavigate3.Text = ">>";
			this.cmdNavigate3.Click += new System.EventHandler(this.cmdNavigate3_Click);
			// 
			// lblNavigate
			// 
			this.lblNavigate.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblNavigate.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(128)), ((System.Byte)(128)), ((System.Byte)(255)));
			this.lblNavigate.Location = new System.Drawing.Point(160, 29);
			this.lblNavigate.Name = "lblNavigate";
			this.lblNavigate.TabIndex = 47;
			this.lblNavigate.Text = "Navigate Result Set";
			this.lblNavigate.Size = new System.Drawing.Size(192, 24);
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
			this.Label5.TabIndex = 45;
			this.Label5.Text = "Current Salary";
			this.Label5.Size = new System.Drawing.Size(80, 23);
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
			this.Label4.TabIndex = 43;
			this.Label4.Text = "Email";
			this.Label4.Size = new System.Drawing.Size(40, 23);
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
			this.Label3.TabIndex = 41;
			this.Label3.Text = "First Name";
			this.Label3.Size = new System.Drawing.Size(64, 23);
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
			this.Label2.TabIndex = 39;
			this.Label2.Text = "Last Name";
			this.Label2.Size = new System.Drawing.Size(64, 23);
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
			this.Label1.TabIndex = 37;
			this.Label1.Text = "Employee ID";
			this.Label1.Size = new System.Drawing.Size(80, 23);
			// 
			// cmdClose
			// 
			this.cmdClose.Location = new System.Drawing.Point(40, 184);
			this.cmdClose.Name = "cmdClose";
			this.cmdClose.Size = new System.Drawing.Size(48, 23);
			this.cmdClose.TabIndex = 36;
			this.cmdClose.Text = "Close";
			this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
			// 
			// cmdClearFields
			// 
			this.cmdClearFields.Enabled = false;
			this.cmdClearFields.Location = new System.Drawing.Point(40, 93);
			this.cmdClearFields.Name = "cmdClearFields";
			this.cmdClearFields.Size = new System.Drawing.Size(48, 24);
			this.cmdClearFields.TabIndex = 35;
			this.cmdClearFields.Text = "Clear";
			this.cmdClearFields.Click += new System.EventHandler(this.cmdClearFields_Click);
			// 
			// cmdFind
			// 
			this.cmdFind.Location = new System.Drawing.Point(40, 61);
			this.cmdFind.Name = "cmdFind";
			this.cmdFind.Size = new System.Drawing.Size(48, 24);
			this.cmdFind.TabIndex = 34;
			this.cmdFind.Text = "Find";
			this.cmdFind.Click += new System.EventHandler(this.cmdFind_Click);
			// 
			// photo
			// 
			this.photo.Location = new System.Drawing.Point(440, 48);
			this.photo.Name = "photo";
			this.photo.Size = new System.Drawing.Size(96, 88);
			this.photo.TabIndex = 49;
			this.photo.TabStop = false;
			this.photo.Visible = false;
			// 
			// cmdSave
			// 
			this.cmdSave.Location = new System.Drawing.Point(40, 144);
			this.cmdSave.Name = "cmdSave";
			this.cmdSave.Size = new System.Drawing.Size(40, 24);
			this.cmdSave.TabIndex = 50;
			this.cmdSave.Text = "Save";
			this.cmdSave.Click += new System.EventHandler(this.cmdSave_Click);
			// 
			// frmSearch
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(600, 273);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.cmdSave,
																		  this.photo,
																		  this.GroupBox1,
																		  this.lblNavigate,
																		  this.txtSalary,
																		  this.Label5,
																		  this.txtEmail,
																		  this.Label4,
																		  this.txtFirstName,
																		  this.Label3,
																		  this.txtLastName,
																		  this.Label2,
																		  this.txtEmployeeID,
																		  this.Label1,
																		  this.cmdClose,
																		  this.cmdClearFields,
																		  this.cmdFind});
			this.Name = "frmSearch";
			this.Text = "frmSearch";
			this.GroupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		public static void  Main(String[] args)
		{
			// Runs the message loop with this form as the main window until it closes.
			Application.Run(new frmSearch());
		}

		/// <summary>
		/// The photo box is not data-bound, so every navigation has to call this with the current
		/// position. With no rows (after Clear, or an empty result) or no photo stored, the
		/// picture is left empty.
		/// </summary>
		private void  ShowPhoto(int i)
		{
			byte[] MyData = null;
			// Count is tested first so Rows[i] is never indexed on an empty table; e.g. after
			// Clear, any navigation button lands here with zero rows and only empties the picture.
			if (ds.Tables["EMPLOYEE"].Rows.Count == 0 || ds.Tables["EMPLOYEE"].Rows[i].IsNull("PHOTO1"))
			{
				photo.Image = null;
				return;
			}
			DataRow oRow = ds.Tables["EMPLOYEE"].Rows[i];
			MyData = ((byte[])(oRow["PHOTO1", DataRowVersion.Current]));
			MemoryStream stream = new MemoryStream(MyData);

			// The bytes must be in a format Image.FromStream can decode, such as the GIF or BMP
			// files that Save offers.
			photo.Image = System.Drawing.Image.FromStream(stream);
			photo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
			photo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			stream.Close();
		}

		private void  CreateDataBindings()
		{
			//Remove any existing data bindings
			// Old bindings are removed first because adding a second Text binding to the same
			// control throws.
			txtEmployeeID.DataBindings.Clear();
			txtLastName.DataBindings.Clear();
			txtFirstName.DataBindings.Clear();
			txtEmail.DataBindings.Clear();
			txtSalary.DataBindings.Clear();

			//Create Binding within form that ties control to field in datasource

			txtEmployeeID.DataBindings.Add("Text", ds, "EMPLOYEE.EMPLOYEE_ID");

			// Every binding names the same source object and the EMPLOYEE member, so all five
			// boxes share one CurrencyManager and move together when its Position changes.
			txtLastName.DataBindings.Add("Text", ds, "EMPLOYEE.LAST_NAME");

			txtFirstName.DataBindings.Add("Text", ds, "EMPLOYEE.FIRST_NAME");

			txtEmail.DataBindings.Add("Text", ds, "EMPLOYEE.EMAIL");

			txtSalary.DataBindings.Add("Text", ds, "EMPLOYEE.CURRENT_SALARY");

			// New bindings start at position 0, so the picture for row 0 is loaded to match the
			// text boxes.
			ShowPhoto(0);

			// The picture box is hidden at design time and by Clear; it is shown again only here.
			photo.Visible = true;
		}

		private void  cmdFind_Click(System.Object sender, System.EventArgs e)
		{
			//Connect to SQLBase database

			SQLBaseConnection DBConn = new SQLBaseConnection("data source=island; uid = sysadm; pwd= YOUR_PASSWORD; ini=D:\\Gupta\\SQLBase 8.5\\sql.ini ");

			// Open comes before the try, so the finally block closes only a connection that
			// actually opened.
			DBConn.Open();
			try
			{
				//Determine Select SQL and translate into a Dataset
				adapter.SelectCommand = new SQLBaseCommand("SELECT EMPLOYEE_ID, LAST_NAME, FIRST_NAME, EMAIL,CURRENT_SALARY, PHOTO1 FROM EMPLOYEE", DBConn);
				// Fill adds rows to EMPLOYEE and creates the table on first use; Find is disabled
				// after this succeeds, so rows cannot be loaded twice until Clear has emptied the
				// table.
				adapter.Fill(ds, "EMPLOYEE");
			}
			catch (SQLBaseException exp)
			{
				MessageBox.Show(exp.ErrorMessage);
				// Nothing was loaded, so there is nothing to bind and Find stays enabled.
				return;
			}
			finally
			{
				//Close the database
				DBConn.Close();
			}

			//Create data links between screen controls and underlying dataset
			CreateDataBindings();

			//Set the sensitivity of function buttons
			cmdFind.Enabled = false;
			cmdClearFields.Enabled = true;
		}

		private void  cmdNavigate0_Click(System.Object sender, System.EventArgs e)
		{
			// Before the first Find there is no EMPLOYEE table to move in.
			if (!ds.Tables.Contains("EMPLOYEE")) return;
			//WinForms architecture features a BindingContext, which is a container that manages a collection of bindings(converage of datasource and control).
			//The Position property contains a value, which is the mechanism for retrieving the row from a DataSource that is currently bound to controls.
			//Two properties are used in conjunction with the Position-Count and Postion - to ascertain the bounds of the dataset
			BindingContext[ds, "EMPLOYEE"].Position = 0;
			ShowPhoto(BindingContext[ds, "EMPLOYEE"].Position);
		}

		private void  cmdNavigate1_Click(System.Object sender, System.EventArgs e)
		{
			if (!ds.Tables.Contains("EMPLOYEE")) return;
			// Stops at the first row, where the position stays 0 and the photo is simply redrawn.
			if (BindingContext[ds, "EMPLOYEE"].Position > 0)
			{
				BindingContext[ds, "EMPLOYEE"].Position = BindingContext[ds, "EMPLOYEE"].Position - 1;
			}
			ShowPhoto(BindingContext[ds, "EMPLOYEE"].Position);
		}

		private void  cmdNavigate2_Click(System.Object sender, System.EventArgs e)
		{
			if (!ds.Tables.Contains("EMPLOYEE")) return;
			// The last index is Count - 1; e.g. with 5 rows, pressing at position 4 leaves the
			// position unchanged and only refreshes the photo.
			if (BindingContext[ds, "EMPLOYEE"].Position < ds.Tables["EMPLOYEE"].Rows.Count - 1)
			{
				BindingContext[ds, "EMPLOYEE"].Position = BindingContext[ds, "EMPLOYEE"].Position + 1;
			}
			ShowPhoto(BindingContext[ds, "EMPLOYEE"].Position);
		}

		private void  cmdNavigate3_Click(System.Object sender, System.EventArgs e)
		{
			if (!ds.Tables.Contains("EMPLOYEE")) return;
			// Rows.Count - 1 is the last index; with 5 rows this sets Position to 4.
			BindingContext[ds, "EMPLOYEE"].Position = ds.Tables["EMPLOYEE"].Rows.Count - 1;
			ShowPhoto(BindingContext[ds, "EMPLOYEE"].Position);
		}

		private void  cmdClearFields_Click(System.Object sender, System.EventArgs e)
		{
			//Easy way to clear all my txtboxes with one command
			txtEmployeeID.Clear();
			txtLastName.Clear();
			txtFirstName.Clear();
			txtEmail.Clear();
			txtSalary.Clear();

			// The ds.Clear call below keeps the EMPLOYEE table and the bindings, so navigation
			// after Clear still finds the table and passes the zero-row case to ShowPhoto.
			photo.Visible = false;

			//Remove all of the rows from my dataset.
			ds.Clear();

			//Set the sensitivy of the buttons
			cmdFind.Enabled = true;
			// Find is re-enabled only here, so each Fill starts from an empty table.
			cmdClearFields.Enabled = false;
		}

		private void  cmdClose_Click(System.Object sender, System.EventArgs e)
		{
			this.Dispose();
			Close();
		}

		private void  cmdSave_Click(System.Object sender, System.EventArgs e)
		{
			OpenFileDialog openFileDialog1 = new OpenFileDialog();

			openFileDialog1.Title = "Open Image File....";
			openFileDialog1.InitialDirectory = "c:\\";
			openFileDialog1.Filter = "Image Files (*.gif; *.bmp)| *.gif;*.bmp";
			openFileDialog1.FilterIndex = 2;
			openFileDialog1.RestoreDirectory = true;
			// Only an OK result reaches the database; the boolean from SavePictureToDB picks which
			// message is shown.
			if (openFileDialog1.ShowDialog().Equals(System.Windows.Forms.DialogResult.OK))
			{
				if ((SavePictureToDB(openFileDialog1.FileName)))
				{
					MessageBox.Show("Image Updated", "Message");
				}
				else
				{
					MessageBox.Show("Save was unsuccessful", "Error Message");
				}
			}
		}

		/// <summary>
		/// Reads the whole file into memory, runs an UPDATE that sets PHOTO1 for the row whose
		/// EMPLOYEE_ID equals the ID box text, and returns true only when exactly one row changed.
		/// The DataSet is not updated, so the new picture appears on this form only after Clear and
		/// a fresh Find.
		/// </summary>
		public bool SavePictureToDB(String sFileName)
		{
			SQLBaseCommand DBCommand = new SQLBaseCommand();
			// Create a FileStream object to manage the file
			FileStream fs = new FileStream(sFileName, FileMode.Open, FileAccess.Read);

			// Create the byte array for the picture data
			byte[] MyData;

			// Create a BinaryReader for the FileStream
			BinaryReader br = new BinaryReader(fs);

			// Determine the size of the file for the byte array
			int iSize = (int)fs.Length;

			MyData = new byte[iSize];

			// The buffer and the read count both come from the file length; e.g. a 40000-byte file
			// gives a 40000-element array.
			br.Read(MyData, 0, (int)fs.Length);

			fs.Close();
			conn = new SQLBaseConnection("data source=island; uid = sysadm; pwd= YOUR_PASSWORD; ini=D:\\Gupta\\SQLBase 8.5\\sql.ini ");
			conn.Open();
			// Parameters appear with a leading colon in the SQL and are added below by name
			// without it.
			DBCommand = new SQLBaseCommand("UPDATE EMPLOYEE SET PHOTO1=:lsPhoto WHERE EMPLOYEE_ID=:sEmployeeID", conn);

			DBCommand.Parameters.Add("lsPhoto", System.Data.DbType.Binary, "PHOTO1");
			DBCommand.Parameters["lsPhoto"].Value = MyData;

			DBCommand.Parameters.Add("sEmployeeID", System.Data.DbType.String, "EMPLOYEE_ID");
			// Uses the ID shown for the current bound row, so the picture goes to whichever
			// employee is on screen.
			DBCommand.Parameters["sEmployeeID"].Value = txtEmployeeID.Text;

			int i = DBCommand.ExecuteNonQuery();
			// A count of zero (no matching ID) or of more than one is treated as failure; the
			// connection is closed on both branches.
			if (i == 1)
			{
				conn.Close();
				return true;
			}
			else
			{
				conn.Close();
				return false;
			}
		}
	}
}
