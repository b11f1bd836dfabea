/*
 * A Windows Forms window that loads every EMPLOYEE row from a SQLBase database into a DataSet and
 * binds five text boxes to it. The user steps through the rows while a picture box shows each
 * row's stored PHOTO1 image. Find fills the shared DataSet and binds the fields. The four
 * navigation buttons move the shared binding position and redraw the photo for it, and Clear
 * empties the fields and the DataSet and re-enables Find. Save reads an image file from disk and
 * writes its bytes to PHOTO1 of the row whose ID is in the ID text box.
 */
using System; 
using System.Drawing; 
using System.ComponentModel; 
using System.Data; 
using System.Windows.Forms; 
using Gupta.SQLBase.Data; 
using System.IO; 
   
namespace CSharp_Tut5 
{ 
  public class frmSearch : System.Windows.Forms.Form 
	{ 
		internal System.Windows.Forms.Label lblNavigate; 
		internal System.Windows.Forms.TextBox txtSalary; 
		internal System.Windows.Forms.Label Label5; 
		internal System.Windows.Forms.TextBox txtEmail; 
		internal System.Windows.Forms.Label Label4; 
		internal System.Windows.Forms.TextBox txtFirstName; 
		internal System.Windows.Forms.Label Label3; 
		internal System.Windows.Forms.TextBox txtLastName; 
		internal System.Windows.Forms.Label Label2; 
		internal System.Windows.Forms.TextBox txtEmployeeID; 
		internal System.Windows.Forms.Label Label1; 
		internal System.Windows.Forms.Button cmdNavigate3; 
		internal System.Windows.Forms.Button cmdNavigate2; 
		internal System.Windows.Forms.Button cmdNavigate1; 
		internal System.Windows.Forms.Button cmdNavigate0; 
		internal System.Windows.Forms.GroupBox GroupBox1; 
		internal System.Windows.Forms.Button cmdClose; 
		internal System.Windows.Forms.Button cmdClearFields; 
		internal System.Windows.Forms.Button cmdFind; 
	  private System.Windows.Forms.PictureBox photo; 
	  private System.Windows.Forms.Button cmdSave; 
	  /// <summary>
	  /// Assigned anew by each SavePictureToDB call; Find opens its own local connection instead.
	  /// </summary>
	  SQLBaseConnection conn = new SQLBaseConnection(); 
	  SQLBaseDataAdapter adapter = new SQLBaseDataAdapter(); 
	  /// <summary>
	  /// Shared by Find, the bindings, navigation, ShowPhoto and Clear; it holds the EMPLOYEE table
	  /// after the first Find, and Clear empties its rows but keeps the table.
	  /// </summary>
	  DataSet ds = new DataSet(); 
     
		private System.ComponentModel.Container components = null; 
     
    public frmSearch() 
	  { 
      InitializeComponent(); 
		} 
   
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
			this.photo = new System.Windows.Forms.PictureBox(); 
			this.cmdSave = new System.Windows.Forms.Button(); 
			this.GroupBox1.SuspendLayout(); 
			this.SuspendLayout(); 
			this.lblNavigate.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, ((System.Drawing.FontStyle)(System.Drawing.FontStyle.Bold)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0))); 
			this.lblNavigate.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(128)), ((System.Byte)(128)), ((System.Byte)(255))); 
			this.lblNavigate.Location = new System.Drawing.Point(140, 29); 
			this.lblNavigate.Name = "lblNavigate"; 
			this.lblNavigate.Size = new System.Drawing.Size(192, 24); 
			this.lblNavigate.TabIndex = 32; 
			this.lblNavigate.Text = "Navigate Result Set"; 
			this.txtSalary.Location = new System.Drawing.Point(420, 222); 
			this.txtSalary.Name = "txtSalary"; 
			this.txtSalary.Size = new System.Drawing.Size(72, 20); 
			this.txtSalary.TabIndex = 30; 
			this.txtSalary.Text = ""; 
			this.Label5.Location = new System.Drawing.Point(332, 221); 
			this.Label5.Name = "Label5"; 
			this.Label5.Size = new System.Drawing.Size(80, 23); 
			this.Label5.TabIndex = 29; 
			this.Label5.Text = "Current Salary"; 
			this.txtEmail.Location = new System.Drawing.Point(420, 189); 
			this.txtEmail.Name = "txtEmail"; 
			this.txtEmail.Size = new System.Drawing.Size(120, 20); 
			this.txtEmail.TabIndex = 28; 
			this.txtEmail.Text = ""; 
			this.Label4.Location = new System.Drawing.Point(372, 189); 
			this.Label4.Name = "Label4"; 
			this.Label4.Size = new System.Drawing.Size(40, 23); 
			this.Label4.TabIndex = 27; 
			this.Label4.Text = "Email"; 
			this.txtFirstName.Location = new System.Drawing.Point(212, 222); 
			this.txtFirstName.Name = "txtFirstName"; 
			this.txtFirstName.TabIndex = 26; 
			this.txtFirstName.Text = ""; 
			this.Label3.Location = new System.Drawing.Point(124, 221); 
			this.Label3.Name = "Label3"; 
			this.Label3.Size = new System.Drawing.Size(64, 23); 
			this.Label3.TabIndex = 25; 
			this.Label3.Text = "First Name"; 
			this.txtLastName.Location = new System.Drawing.Point(212, 190); 
			this.txtLastName.Name = "txtLastName"; 
			this.txtLastName.TabIndex = 24; 
			this.txtLastName.Text = ""; 
			this.Label2.Location = new System.Drawing.Point(124, 189); 
			this.Label2.Name = "Label2"; 
			this.Label2.Size = new System.Drawing.Size(64, 23); 
			this.Label2.TabIndex = 23; 
			this.Label2.Text = "Last Name"; 
			this.txtEmployeeID.Location = new System.Drawing.Point(212, 149); 
			this.txtEmployeeID.Name = "txtEmployeeID"; 
			this.txtEmployeeID.TabIndex = 22; 
			this.txtEmployeeID.Text = ""; 
			this.Label1.Location = new System.Drawing.Point(124, 149); 
			this.Label1.Name = "Label1"; 
			this.Label1.Size = new System.Drawing.Size(80, 23); 
			this.Label1.TabIndex = 21; 
			this.Label1.Text = "Employee ID"; 
			this.cmdNavigate3.Location = new System.Drawing.Point(136, 16); 
			this.cmdNavigate3.Name = "cmdNavigate3"; 
			this.cmdNavigate3.Size = new System.Drawing.Size(40, 23); 
			this.cmdNavigate3.TabIndex = 3; 
			this.cmdNavigate3.Text = ">>"; 
			this.cmdNavigate3.Click += new System.EventHandler(this.cmdNavigate3_Click_1); 
			this.cmdNavigate2.Location = new System.Drawing.Point(96, 16); 
			this.cmdNavigate2.Name = "cmdNavigate2"; 
			this.cmdNavigate2.Size = new System.Drawing.Size(40, 23); 
			this.cmdNavigate2.TabIndex = 2; 
			this.cmdNavigate2.Text = ">"; 
			this.cmdNavigate2.Click += new System.EventHandler(this.cmdNavigate2_Click); 
			this.cmdNavigate1.Location = new System.Drawing.Point(56, 16); 
			this.cmdNavigate1.Name = "cmdNavigate1"; 
			this.cmdNavigate1.Size = new System.Drawing.Size(40, 23); 
			this.cmdNavigate1.TabIndex = 1; 
			this.cmdNavigate1.Text = "<"; 
			this.cmdNavigate1.Click += new System.EventHandler(this.cmdNavigate1_Click); 
			this.cmdNavigate0.Location = new System.Drawing.Point(16, 16); 
			this.cmdNavigate0.Name = "cmdNavigate0"; 
			this.cmdNavigate0.Size = new System.Drawing.Size(40, 23); 
			this.cmdNavigate0.TabIndex = 0; 
			this.cmdNavigate0.Text = "<<"; 
			this.cmdNavigate0.Click += new System.EventHandler(this.cmdNavigate0_Click); 
			this.cmdClose.Location = new System.Drawing.Point(24, 208); 
			this.cmdClose.Name = "cmdClose"; 
			this.cmdClose.Size = new System.Drawing.Size(48, 23); 
			this.cmdClose.TabIndex = 19; 
			this.cmdClose.Text = "Close"; 
			this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click); 
			this.cmdClearFields.Enabled = false; 
			this.cmdClearFields.Location = new System.Drawing.Point(20, 93); 
			this.cmdClearFields.Name = "cmdClearFields"; 
			this.cmdClearFields.Size = new System.Drawing.Size(48, 24); 
			this.cmdClearFields.TabIndex = 18; 
			this.cmdClearFields.Text = "Clear"; 
			this.cmdClearFields.Click += new System.EventHandler(this.cmdClearFields_Click); 
			this.cmdFind.Location = new System.Drawing.Point(20, 61); 
			this.cmdFind.Name = "cmdFind"; 
			this.cmdFind.Size = new System.Drawing.Size(48, 24); 
			this.cmdFind.TabIndex = 17; 
			this.cmdFind.Text = "Find"; 
			this.cmdFind.Click += new System.EventHandler(this.cmdFind_Click); 
			this.GroupBox1.Controls.AddRange(new System.Windows.Forms.Control[] {this.cmdNavigate0, 
																					 this.cmdNavigate1, 
																					 this.cmdNavigate2, 
																					 this.cmdNavigate3}); 
			this.GroupBox1.Location = new System.Drawing.Point(180, 64); 
			this.GroupBox1.Name = "GroupBox1"; 
			this.GroupBox1.Size = new System.Drawing.Size(188, 48); 
			this.GroupBox1.TabIndex = 33; 
			this.GroupBox1.TabStop = false; 
			this.GroupBox1.Text = "Navigation"; 
			this.photo.Location = new System.Drawing.Point(408, 56); 
			this.photo.Name = "photo"; 
			this.photo.Size = new System.Drawing.Size(96, 88); 
			this.photo.TabIndex = 34; 
			this.photo.TabStop = false; 
			this.photo.Visible = false; 
			this.cmdSave.Location = new System.Drawing.Point(24, 144); 
			this.cmdSave.Name = "cmdSave"; 
			this.cmdSave.Size = new System.Drawing.Size(40, 24); 
			this.cmdSave.TabIndex = 35; 
			this.cmdSave.Text = "Save"; 
			this.cmdSave.Click += new System.EventHandler(this.cmdSave_Click); 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13); 
			this.ClientSize = new System.Drawing.Size(552, 285); 
			this.Controls.AddRange(new System.Windows.Forms.Control[] {this.cmdSave, 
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
			this.Text = "Form1"; 
			this.GroupBox1.ResumeLayout(false); 
			this.ResumeLayout(false); 
		} 
		 
		/// <summary>
		/// Windows Forms needs a single-threaded apartment for common dialogs such as the
		/// OpenFileDialog used by Save.
		/// </summary>
		[STAThread] 
		static void Main()  
		{ 
			Application.Run(new frmSearch()); 
		} 
		//Displays Saved images	 
    private void ShowPhoto(int i)  
    {  
      byte[] MyData = null; 
      // The position is used as a row index into the first table, which holds only when EMPLOYEE
      // is the only table filled and its rows are unsorted. With no rows (after Clear, or an
      // empty result) or no photo stored, the picture is left empty.
      if (ds.Tables[0].Rows.Count == 0 || ds.Tables[0].Rows[i]["PHOTO1"] is DBNull) 
      { 
        photo.Image = null; 
        return; 
      } 
      // PHOTO1 comes back as a byte array holding the stored image file, which Image.FromStream
      // decodes from memory.
      MyData = (byte[])ds.Tables[0].Rows[i]["PHOTO1"]; 
      MemoryStream ms = new MemoryStream(MyData);  
      photo.Image = Image.FromStream(ms); 
      photo.SizeMode = PictureBoxSizeMode.StretchImage; 
      photo.BorderStyle = BorderStyle.Fixed3D; 
      ms.Close(); 
    } 
    //Creates bindings between the textbox and the query result set 
    private void CreateDataBindings()  
    { 
      // Removing old bindings first lets Find run again after Clear; binding the Text property a
      // second time would make Add throw.
      txtEmployeeID.DataBindings.Clear(); 
      txtLastName.DataBindings.Clear(); 
      txtFirstName.DataBindings.Clear(); 
      txtEmail.DataBindings.Clear(); 
      txtSalary.DataBindings.Clear(); 
     
      // The member path table.column makes each box follow the same CurrencyManager that the
      // navigation handlers reach through BindingContext[ds, "EMPLOYEE"].
      txtEmployeeID.DataBindings.Add("Text", ds,"EMPLOYEE.EMPLOYEE_ID"); 
      txtLastName.DataBindings.Add("Text", ds,"EMPLOYEE.LAST_NAME"); 
      txtFirstName.DataBindings.Add("Text", ds,"EMPLOYEE.FIRST_NAME"); 
      txtEmail.DataBindings.Add("Text", ds,"EMPLOYEE.EMAIL"); 
      txtSalary.DataBindings.Add("Text", ds,"EMPLOYEE.CURRENT_SALARY"); 
      // An empty table leaves the picture empty.
      ShowPhoto(0); 
      photo.Visible = true; 
    } 
    //Event handler for FIND button click  
    //Connects to the database and populates a dataset with all employees  
    private void cmdFind_Click(Object sender, EventArgs e)  
    { 
      SQLBaseConnection Conn =  new SQLBaseConnection( @"data source=island; uid = sysadm; pwd= PASSWORD_PLACEHOLDER; ini=D:\Gupta\SQLBase 8.5\sql.ini "); 
      Conn.Open(); 
      try 
      { 
        adapter.SelectCommand = new SQLBaseCommand("SELECT EMPLOYEE_ID, LAST_NAME, FIRST_NAME, EMAIL,CURRENT_SALARY, PHOTO1 FROM EMPLOYEE", Conn); 
        // Fill appends to the EMPLOYEE table, creating it on first use; Find is disabled below so
        // rows are not loaded twice without a Clear in between.
        adapter.Fill(ds, "EMPLOYEE"); 
      } 
      catch (SQLBaseException SB) 
      { 
        MessageBox.Show(SB.ErrorMessage); 
        // Nothing was loaded, so there is nothing to bind and Find stays enabled.
        return; 
      } 
      finally 
      { 
        // Runs on both the error return and success, so the connection is always closed.
        Conn.Close(); 
      } 
      CreateDataBindings(); 
      cmdFind.Enabled = false; 
      cmdClearFields.Enabled = true; 
    } 
    //Event handler for the Navigate Tot the first row  
    private void cmdNavigate0_Click(Object sender, EventArgs e)  
    { 
      // Before the first Find there is no EMPLOYEE table to move in.
      if (!ds.Tables.Contains("EMPLOYEE")) return; 
      this.BindingContext[ds,"EMPLOYEE"].Position = 0; 
      // The position is read back after setting it, so ShowPhoto gets the value the
      // CurrencyManager actually accepted.
      ShowPhoto(BindingContext[ds,"EMPLOYEE"].Position); 
    } 
    //Event handler for the Navigate to the previous row button 
    private void cmdNavigate1_Click(Object sender, EventArgs e) 
    { 
      if (!ds.Tables.Contains("EMPLOYEE")) return; 
      // A move before row 0 is clamped to 0 by the CurrencyManager, so pressing < at the first row
      // stays put.
      this.BindingContext[ds,"EMPLOYEE"].Position  = this.BindingContext[ds,"EMPLOYEE"].Position - 1; 
      ShowPhoto(BindingContext[ds,"EMPLOYEE"].Position); 
    } 
    //Event handler for the Navigate to the next row button 
    private void cmdNavigate2_Click(object sender, System.EventArgs e) 
    { 
      if (!ds.Tables.Contains("EMPLOYEE")) return; 
      // At the last row the requested position equals Count and is clamped back to Count - 1.
      this.BindingContext[ds,"EMPLOYEE"].Position  =  this.BindingContext[ds,"EMPLOYEE"].Position + 1; 
      ShowPhoto(BindingContext[ds,"EMPLOYEE"].Position); 
    } 
    //Event handler for the Navigate to the last row button 
    private void cmdNavigate3_Click_1(object sender, System.EventArgs e) 
    { 
      if (!ds.Tables.Contains("EMPLOYEE")) return; 
      // Position plus Count is always at least Count, which the CurrencyManager clamps to the last
      // row; at position 2 of 5 it asks for 7 and lands on 4.
      this.BindingContext[ds,"EMPLOYEE"].Position  = this.BindingContext[ds,"EMPLOYEE"].Position + this.BindingContext[ds,"EMPLOYEE"].Count; 
      ShowPhoto(BindingContext[ds,"EMPLOYEE"].Position); 
    } 
    //Event handler for the Clear button 
    private void cmdClearFields_Click(Object sender, EventArgs e) 
    { 
      txtEmployeeID.Clear(); 
      txtLastName.Clear(); 
      txtFirstName.Clear(); 
      txtEmail.Clear(); 
      txtSalary.Clear(); 
      photo.Visible = false; 
      // Clear removes rows but keeps the EMPLOYEE table, so the navigation guards still pass and
      // ShowPhoto sees zero rows.
      ds.Clear(); 
      cmdFind.Enabled = true; 
      cmdClearFields.Enabled = false; 
    } 
    //Event hander for the Close button  
    private void cmdClose_Click(Object sender, EventArgs e)  
    { 
      // Disposing the main form closes its window, which ends the message loop started by
      // Application.Run in Main.
      Dispose(); 
    } 
    //Event handler for the save photo button 
    //Pops up an Open File dialog for selecting an image file 
    private void cmdSave_Click(Object sender, EventArgs e)  
    { 
      OpenFileDialog OpenFileDialog1 = new OpenFileDialog(); 
      OpenFileDialog1.Title = "Open Image File...."; 
      OpenFileDialog1.InitialDirectory = @"c:\" ; 
      OpenFileDialog1.Filter = "Image Files (*.gif; *.bmp)| *.gif;*.bmp"; 
      OpenFileDialog1.FilterIndex = 2 ; 
      OpenFileDialog1.RestoreDirectory = true ; 
      if(OpenFileDialog1.ShowDialog() == DialogResult.OK) 
      { 
        // SavePictureToDB writes only to the database; the DataSet keeps the old PHOTO1, so the
        // new image appears after Clear and another Find.
        if(SavePictureToDB(OpenFileDialog1.FileName)) 
        { 
          MessageBox.Show("Image Updated","Message"); 
        } 
        else 
        { 
          MessageBox.Show("Save was unsuccessful","Error Message"); 
        } 
      } 
    } 
    // Main save routine 
    // This method updates the database  
    //  using the update statement 
    public bool SavePictureToDB(string sFileName) 
    { 
      SQLBaseCommand cmd = new SQLBaseCommand(); 
      FileStream fs = new FileStream(sFileName, FileMode.Open, FileAccess.Read); 
      // The whole file is read into one array sized to the file length.
      byte[] MyData = new byte [fs.Length]; 
      fs.Read(MyData,0,System.Convert.ToInt32(fs.Length)); 
      fs.Close(); 
      conn = new SQLBaseConnection(@"data source=island; uid = sysadm; pwd= PASSWORD_PLACEHOLDER; ini=D:\Gupta\SQLBase 8.5\sql.ini "); 
      conn.Open(); 
      // The named parameters :lsPhoto and :sEmployeeID are filled by name below, so the ID text is
      // passed as a value rather than spliced into the SQL.
      cmd = new SQLBaseCommand("UPDATE EMPLOYEE SET PHOTO1=:lsPhoto WHERE EMPLOYEE_ID=:" + 
        "sEmployeeID",conn); 
			cmd.Parameters.Add("lsPhoto",DbType.Binary,"PHOTO1").Value = MyData; 
      cmd.Parameters.Add("sEmployeeID",DbType.String,"EMPLOYEE_ID").Value = txtEmployeeID.Text; 
      // True only when exactly one row changed; an ID that matches no row gives 0 and false.
      if(cmd.ExecuteNonQuery() == 1) 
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
