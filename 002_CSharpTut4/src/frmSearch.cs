/*
 * Shows invoices from a SQLBase database one at a time in bound text boxes, and lists the line
 * items of the current invoice in an editable grid whose colour column is edited through an
 * overlaid combo box. Find loads every INVOICE row into ds, binds the eight text boxes to it, and
 * then loads into myDataSet the items whose INVOICE_NO matches the bound invoice-number box. That
 * order matters because the item query takes its parameter from that box. The navigation buttons
 * move the bound position and reload the items the same way. Save sends the modified item rows
 * back through the UPDATE command that the last item load set up on myAdaptor.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using Gupta.SQLBase.Data;



namespace CSharp_Tut4
{
	/// <summary>
	/// Main form and entry point; keeps two adapter and data-set pairs, one for the invoice list
	/// and one for the items of the invoice shown.
	/// </summary>
	public  class frmSearch : System.Windows.Forms.Form
	{

#region " Objects "

		private SQLBaseConnection conn = new SQLBaseConnection();
		/// <summary>
		/// Fills ds with the INVOICE table; its select command is replaced on every Find.
		/// </summary>
		private SQLBaseDataAdapter adaptor = new SQLBaseDataAdapter();
		/// <summary>
		/// Holds the INVOICE table that the text boxes and navigation buttons use; it has no tables
		/// until the first Find, which the navigation handlers test for.
		/// </summary>
		private DataSet ds = new DataSet();
		/// <summary>
		/// Rebuilt by each CreateInvoiceSet, so it carries the select and update commands for the
		/// invoice loaded last, which Save relies on.
		/// </summary>
		private SQLBaseDataAdapter myAdaptor = new SQLBaseDataAdapter();
		/// <summary>
		/// Receives the copy of the modified item rows at Save.
		/// </summary>
		private DataSet dstemp = new DataSet();
		/// <summary>
		/// Holds the Invoice_Item table shown in the grid; each item load replaces it.
		/// </summary>
		private DataSet myDataSet = new DataSet();

		//
		// this combobox will become the editing control for
		//the datagrid
		//
		private ComboBox MyCombo = new ComboBox();

		#endregion

		#region " Windows Form Designer generated code "
		internal System.Windows.Forms.Label lblNavigate;
		internal System.Windows.Forms.DataGrid DataGrid1;
		internal System.Windows.Forms.Button cmdClose;
		internal System.Windows.Forms.TextBox txtAmountPaid;
		internal System.Windows.Forms.Label Label8;
		internal System.Windows.Forms.TextBox txtDatePaid;
		internal System.Windows.Forms.Label Label7;
		internal System.Windows.Forms.TextBox txtInvoiceDate;
		internal System.Windows.Forms.Label Label6;
		internal System.Windows.Forms.TextBox txtInvoiceNo;
		internal System.Windows.Forms.Label Label5;
		internal System.Windows.Forms.TextBox txtEmployeeID;
		internal System.Windows.Forms.Label Label4;
		internal System.Windows.Forms.TextBox txtStatus;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.TextBox txtCompanyName;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.TextBox txtCompanyID;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.GroupBox GroupBox2;
		internal System.Windows.Forms.Button cmdNavigate3;
		internal System.Windows.Forms.Button cmdNavigate2;
		internal System.Windows.Forms.Button cmdNavigate1;
		internal System.Windows.Forms.Button cmdNavigate0;
		internal System.Windows.Forms.Button cmdClearFields;
		internal System.Windows.Forms.Button cmdFind;
		internal System.Windows.Forms.GroupBox GroupBox3;
		private System.Windows.Forms.Button cmdSave;
		private System.ComponentModel.Container components = null;

		public frmSearch()
		{

			//This call is required by the Windows Form Designer.
			InitializeComponent();

		}

		//Form overrides dispose to clean up the component list.
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// InitializeComponent never assigns components, so here it stays null and only the
				// base disposal runs.
				if ((components != null))
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		private void InitializeComponent()
		{
			this.lblNavigate = new System.Windows.Forms.Label();
			this.DataGrid1 = new System.Windows.Forms.DataGrid();
			this.cmdClose = new System.Windows.Forms.Button();
			this.txtAmountPaid = new System.Windows.Forms.TextBox();
			this.Label8 = new System.Windows.Forms.Label();
			this.txtDatePaid = new System.Windows.Forms.TextBox();
			this.Label7 = new System.Windows.Forms.Label();
			this.txtInvoiceDate = new System.Windows.Forms.TextBox();
			this.Label6 = new System.Windows.Forms.Label();
			this.txtInvoiceNo = new System.Windows.Forms.TextBox();
			this.Label5 = new System.Windows.Forms.Label();
			this.txtEmployeeID = new System.Windows.Forms.TextBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.txtStatus = new System.Windows.Forms.TextBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.txtCompanyName = new System.Windows.Forms.TextBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.txtCompanyID = new System.Windows.Forms.TextBox();
			this.Label1 = new System.Windows.Forms.Label();
			this.GroupBox2 = new System.Windows.Forms.GroupBox();
			this.cmdNavigate3 = new System.Windows.Forms.Button();
			this.cmdNavigate2 = new System.Windows.Forms.Button();
			this.cmdNavigate1 = new System.Windows.Forms.Button();
			this.cmdNavigate0 = new System.Windows.Forms.Button();
			this.cmdClearFields = new System.Windows.Forms.Button();
			this.cmdFind = new System.Windows.Forms.Button();
			this.GroupBox3 = new System.Windows.Forms.GroupBox();
			this.cmdSave = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.DataGrid1)).BeginInit();
			this.GroupBox2.SuspendLayout();
			this.SuspendLayout();
			// 
			// lblNavigate
			// 
			this.lblNavigate.Font = new System.Drawing.Font("Microsoft Sans Serif", 12.0f, System.Drawing.FontStyle.Bold, GraphicsUnit.Point, ((Byte)(0)));
			this.lblNavigate.ForeColor = System.Drawing.Color.FromArgb(((Byte)(128)), ((Byte)(128)), ((Byte)(255)));
			this.lblNavigate.Location = new System.Drawing.Point(180, 16);
			this.lblNavigate.Name = "lblNavigate";
			this.lblNavigate.Size = new System.Drawing.Size(184, 24);
			this.lblNavigate.TabIndex = 62;
			this.lblNavigate.Text = "Navigate Result Set";
			// 
			// DataGrid1
			// 
			this.DataGrid1.DataMember = "";
			this.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText;
			this.DataGrid1.Location = new System.Drawing.Point(132, 226);
			this.DataGrid1.Name = "DataGrid1";
			this.DataGrid1.Size = new System.Drawing.Size(488, 136);
			this.DataGrid1.TabIndex = 61;
			this.DataGrid1.Visible = false;
			this.DataGrid1.Click += new System.EventHandler(this.DataGrid1_Click);
			this.DataGrid1.TextChanged += new System.EventHandler(this.DataGrid1_TextChanged);
			this.DataGrid1.CurrentCellChanged += new System.EventHandler(this.DataGrid1_CurrentCellChanged);
			this.DataGrid1.Paint += new System.Windows.Forms.PaintEventHandler(this.DataGrid1_Paint);
			this.DataGrid1.Scroll += new System.EventHandler(this.DataGrid1_Scroll);
			// 
			// cmdClose
			// 
			this.cmdClose.Location = new System.Drawing.Point(32, 296);
			this.cmdClose.Name = "cmdClose";
			this.cmdClose.Size = new System.Drawing.Size(48, 24);
			this.cmdClose.TabIndex = 60;
			this.cmdClose.Text = "Close";
			this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
			// 
			// txtAmountPaid
			// 
			this.txtAmountPaid.BackColor = System.Drawing.Color.FromArgb(((Byte)(255)), ((Byte)(255)), ((Byte)(192)));
			this.txtAmountPaid.Enabled = false;
			this.txtAmountPaid.Location = new System.Drawing.Point(420, 178);
			this.txtAmountPaid.Name = "txtAmountPaid";
			this.txtAmountPaid.TabIndex = 59;
			this.txtAmountPaid.Text = "";
			// 
			// Label8
			// 
			this.Label8.Location = new System.Drawing.Point(332, 178);
			this.Label8.Name = "Label8";
			this.Label8.TabIndex = 58;
			this.Label8.Text = "Amount Paid";
			// 
			// txtDatePaid
			// 
			this.txtDatePaid.BackColor = System.Drawing.Color.FromArgb(((Byte)(255)), ((Byte)(255)), ((Byte)(192)));
			this.txtDatePaid.Enabled = false;
			this.txtDatePaid.Location = new System.Drawing.Point(420, 154);
			this.txtDatePaid.Name = "txtDatePaid";
			this.txtDatePaid.TabIndex = 57;
			this.txtDatePaid.Text = "";
			// 
			// Label7
			// 
			this.Label7.Location = new System.Drawing.Point(332, 154);
			this.Label7.Name = "Label7";
			this.Label7.TabIndex = 56;
			this.Label7.Text = "Date Paid";
			// 
			// txtInvoiceDate
			// 
			this.txtInvoiceDate.BackColor = System.Drawing.Color.FromArgb(((Byte)(255)), ((Byte)(255)), ((Byte)(192)));
			this.txtInvoiceDate.Enabled = false;
			this.txtInvoiceDate.Location = new System.Drawing.Point(420, 130);
			this.txtInvoiceDate.Name = "txtInvoiceDate";
			this.txtInvoiceDate.TabIndex = 55;
			this.txtInvoiceDate.Text = "";
			// 
			// Label6
			// 
			this.Label6.Location = new System.Drawing.Point(332, 130);
			this.Label6.Name = "Label6";
			this.Label6.TabIndex = 54;
			this.Label6.Text = "Date of Invoice";
			// 
			// txtInvoiceNo
			// 
			this.txtInvoiceNo.BackColor = System.Drawing.Color.FromArgb(((Byte)(255)), ((Byte)(255)), ((Byte)(192)));
			this.txtInvoiceNo.Enabled = false;
			this.txtInvoiceNo.Location = new System.Drawing.Point(420, 106);
			this.txtInvoiceNo.Name = "txtInvoiceNo";
			this.txtInvoiceNo.TabIndex = 53;
			this.txtInvoiceNo.Text = "";
			// 
			// Label5
			// 
			this.Label5.Location = new System.Drawing.Point(332, 106);
			this.Label5.Name = "Label5";
			this.Label5.TabIndex = 52;
			this.Label5.Text = "Invoice Number";
			// 
			// txtEmployeeID
			// 
			this.txtEmployeeID.BackColor = System.Drawing.Color.FromArgb(((Byte)(255)), ((Byte)(255)), ((Byte)(192)));
			this.txtEmployeeID.Enabled = false;
			this.txtEmployeeID.Location = new System.Drawing.Point(228, 178);
			this.txtEmployeeID.Name = "txtEmployeeID";
			this.txtEmployeeID.TabIndex = 51;
			this.txtEmployeeID.Text = "";
			// 
			// Label4
			// 
			this.Label4.Location = new System.Drawing.Point(148, 178);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(72, 23);
			this.Label4.TabIndex = 50;
			this.Label4.Text = "Employee ID";
			// 
			// txtStatus
			// 
			this.txtStatus.BackColor = System.Drawing.Color.FromArgb(((Byte)(255)), ((Byte)(255)), ((Byte)(192)));
			this.txtStatus.Enabled = false;
			this.txtStatus.Location = new System.Drawing.Point(228, 154);
			this.txtStatus.Name = "txtStatus";
			this.txtStatus.TabIndex = 49;
			this.txtStatus.Text = "";
			// 
			// Label3
			// 
			this.Label3.Location = new System.Drawing.Point(172, 154);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(48, 23);
			this.Label3.TabIndex = 48;
			this.Label3.Text = "Status";
			// 
			// txtCompanyName
			// 
			this.txtCompanyName.BackColor = System.Drawing.Color.FromArgb(((Byte)(255)), ((Byte)(255)), ((Byte)(192)));
			this.txtCompanyName.Enabled = false;
			this.txtCompanyName.Location = new System.Drawing.Point(228, 130);
			this.txtCompanyName.Name = "txtCompanyName";
			this.txtCompanyName.TabIndex = 47;
			this.txtCompanyName.Text = "";
			// 
			// Label2
			// 
			this.Label2.Location = new System.Drawing.Point(124, 130);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(96, 23);
			this.Label2.TabIndex = 46;
			this.Label2.Text = "Company Name";
			// 
			// txtCompanyID
			// 
			this.txtCompanyID.BackColor = System.Drawing.Color.FromArgb(((Byte)(255)), ((Byte)(255)), ((Byte)(192)));
			this.txtCompanyID.Enabled = false;
			this.txtCompanyID.Location = new System.Drawing.Point(228, 106);
			this.txtCompanyID.Name = "txtCompanyID";
			this.txtCompanyID.TabIndex = 45;
			this.txtCompanyID.Text = "";
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(140, 106);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(80, 23);
			this.Label1.TabIndex = 44;
			this.Label1.Text = "Company ID";
			// 
			// GroupBox2
			// 
			this.GroupBox2.Controls.Add(this.cmdNavigate3);
			this.GroupBox2.Controls.Add(this.cmdNavigate2);
			this.GroupBox2.Controls.Add(this.cmdNavigate1);
			this.GroupBox2.Controls.Add(this.cmdNavigate0);
			this.GroupBox2.Location = new System.Drawing.Point(172, 42);
			this.GroupBox2.Name = "GroupBox2";
			this.GroupBox2.Size = new System.Drawing.Size(184, 48);
			this.GroupBox2.TabIndex = 42;
			this.GroupBox2.TabStop = false;
			this.GroupBox2.Text = "Navigation";
			// 
			// cmdNavigate3
			// 
			this.cmdNavigate3.Location = new System.Drawing.Point(128, 16);
			this.cmdNavigate3.Name = "cmdNavigate3";
			this.cmdNavigate3.Size = new System.Drawing.Size(40, 23);
			this.cmdNavigate3.TabIndex = 3;
			this.cmdNavigate3.Text = ">>";
			this.cmdNavigate3.Click += new System.EventHandler(this.cmdNavigate3_Click);
			// 
			// cmdNavigate2
			// 
			this.cmdNavigate2.Location = new System.Drawing.Point(88, 16);
			this.cmdNavigate2.Name = "cmdNavigate2";
			this.cmdNavigate2.Size = new System.Drawing.Size(40, 23);
			this.cmdNavigate2.TabIndex = 2;
			this.cmdNavigate2.Text = ">";
			this.cmdNavigate2.Click += new System.EventHandler(this.cmdNavigate2_Click);
			// 
			// cmdNavigate1
			// 
			this.cmdNavigate1.Location = new System.Drawing.Point(48, 16);
			this.cmdNavigate1.Name = "cmdNavigate1";
			this.cmdNavigate1.Size = new System.Drawing.Size(40, 23);
			this.cmdNavigate1.TabIndex = 1;
			this.cmdNavigate1.Text = "<";
			this.cmdNavigate1.Click += new System.EventHandler(this.cmdNavigate1_Click);
			// 
			// cmdNavigate0
			// 
			this.cmdNavigate0.Location = new System.Drawing.Point(8, 16);
			this.cmdNavigate0.Name = "cmdNavigate0";
			this.cmdNavigate0.Size = new System.Drawing.Size(40, 23);
			this.cmdNavigate0.TabIndex = 0;
			this.cmdNavigate0.Text = "<<";
			this.cmdNavigate0.Click += new System.EventHandler(this.cmdNavigate0_Click);
			// 
			// cmdClearFields
			// 
			this.cmdClearFields.Enabled = false;
			this.cmdClearFields.Location = new System.Drawing.Point(32, 112);
			this.cmdClearFields.Name = "cmdClearFields";
			this.cmdClearFields.Size = new System.Drawing.Size(48, 24);
			this.cmdClearFields.TabIndex = 41;
			this.cmdClearFields.Text = "Clear";
			this.cmdClearFields.Click += new System.EventHandler(this.cmdClearFields_Click);
			// 
			// cmdFind
			// 
			this.cmdFind.Location = new System.Drawing.Point(32, 80);
			this.cmdFind.Name = "cmdFind";
			this.cmdFind.Size = new System.Drawing.Size(48, 24);
			this.cmdFind.TabIndex = 40;
			this.cmdFind.Text = "Find";
			this.cmdFind.Click += new System.EventHandler(this.cmdFind_Click);
			// 
			// GroupBox3
			// 
			this.GroupBox3.Location = new System.Drawing.Point(24, 64);
			this.GroupBox3.Name = "GroupBox3";
			this.GroupBox3.Size = new System.Drawing.Size(64, 80);
			this.GroupBox3.TabIndex = 43;
			this.GroupBox3.TabStop = false;
			this.GroupBox3.Text = "Query";
			// 
			// cmdSave
			// 
			this.cmdSave.Location = new System.Drawing.Point(32, 240);
			this.cmdSave.Name = "cmdSave";
			this.cmdSave.Size = new System.Drawing.Size(48, 23);
			this.cmdSave.TabIndex = 63;
			this.cmdSave.Text = "Save";
			this.cmdSave.Click += new System.EventHandler(this.cmdSave_Click);
			// 
			// frmSearch
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(672, 365);
			this.Controls.Add(this.cmdSave);
			this.Controls.Add(this.lblNavigate);
			this.Controls.Add(this.DataGrid1);
			this.Controls.Add(this.cmdClose);
			this.Controls.Add(this.txtAmountPaid);
			this.Controls.Add(this.Label8);
			this.Controls.Add(this.txtDatePaid);
			this.Controls.Add(this.Label7);
			this.Controls.Add(this.txtInvoiceDate);
			this.Controls.Add(this.Label6);
			this.Controls.Add(this.txtInvoiceNo);
			this.Controls.Add(this.Label5);
			this.Controls.Add(this.txtEmployeeID);
			this.Controls.Add(this.Label4);
			this.Controls.Add(this.txtStatus);
			this.Controls.Add(this.Label3);
			this.Controls.Add(this.txtCompanyName);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.txtCompanyID);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.GroupBox2);
			this.Controls.Add(this.cmdClearFields);
			this.Controls.Add(this.cmdFind);
			this.Controls.Add(this.GroupBox3);
			this.Name = "frmSearch";
			this.Text = "Company Information - Browse & Update Ability";
			this.Load += new System.EventHandler(this.frmSearch_Load);
			((System.ComponentModel.ISupportInitialize)(this.DataGrid1)).EndInit();
			this.GroupBox2.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		#endregion

		/// <summary>
		/// The Windows Forms UI thread needs a single-threaded apartment; Run shows the form and
		/// returns when its window is gone.
		/// </summary>
		[STAThread] 
		static void Main() 
		{
			Application.Run(new frmSearch());
		}

		private void frmSearch_Load(object sender, System.EventArgs e)
		{
			//
			// we will use this combobox as the editing control because we
			//want the user to be able to enter color data OR use the
			//drop-down combobox to select the color
			//Let's get it ready for use.
			//
			MyCombo.Name = "MyCombo";
			// Kept hidden until the user lands in the colour column; the default drop-down style
			// still lets the user type a colour that is not in the list.
			MyCombo.Visible = false;
			MyCombo.Items.Clear();
			MyCombo.Items.Add("Black");
			MyCombo.Items.Add("Blue");
			MyCombo.Items.Add("Red");
			MyCombo.Items.Add("Green");
			MyCombo.Items.Add("Yellow");
			//
			//set initial conditions for the datagrid
			//
			DataGrid1.AlternatingBackColor = Color.FromName("LightBlue");
			DataGrid1.HeaderForeColor = Color.FromName("Black");
			DataGrid1.HeaderBackColor = Color.FromName("Yellow");
			DataGrid1.GridLineStyle = DataGridLineStyle.Solid;
			// Rows are made as tall as the combo so that it covers a cell without clipping.
			DataGrid1.PreferredRowHeight = MyCombo.Height;
			// Placed inside the grid's own controls so that its Left and Top use the grid's
			// coordinates, the same frame that GetCurrentCellBounds returns.
			DataGrid1.Controls.Add(MyCombo);
			MyCombo.TextChanged += new System.EventHandler(this.MyCombo_TextChanged);

		}

		private void DataGrid1_TextChanged(object sender, System.EventArgs e)
		{

			// Column 4 is COLOR in the order that the item query selects (INVOICE_NO 0, ITEM_NO 1,
			// STYLE_ID 2, STYLE 3, COLOR 4), so only the colour cell is handled.
			if (DataGrid1.CurrentCell.ColumnNumber == 4)
			{
				MyCombo.Visible = false;
				//combobox is now hidden and we check for
				//null string - if user selected it, send *
				if ((DataGrid1[DataGrid1.CurrentCell] + "") == "")
				{
					SendKeys.Send("*");
				}
				//put the value from the combobox into the datagrid field
				DataGrid1[DataGrid1.CurrentCell] = MyCombo.Text;
			}

		}

		/// <summary>
		/// Runs each time the current cell moves: it lays the combo over the cell if the cell is in
		/// the colour column and collapses it otherwise.
		/// </summary>
		private void DataGrid1_CurrentCellChanged(object sender, System.EventArgs e)
		{

			if (DataGrid1.CurrentCell.ColumnNumber == 4)
			{
				//
				// if user navigates to a COMBO column,
				//make sure the combo is 'pasted' onto the
				//form at the right location.
				//
				MyCombo.Visible = false;
				// Sized to the cell here: Mono's DataGrid raises no Paint event.
				MyCombo.Width = DataGrid1.GetCurrentCellBounds().Width;
				MyCombo.Left = DataGrid1.GetCurrentCellBounds().Left;
				MyCombo.Top = DataGrid1.GetCurrentCellBounds().Top;
				// Appending an empty string turns a DBNull cell into text, so an empty colour
				// shows as an empty combo.
				MyCombo.Text = DataGrid1[DataGrid1.CurrentCell] + "";
				MyCombo.Visible = true;
			}
			else
			{
				MyCombo.Visible = false;
				// A zero width keeps the combo collapsed until the next move into the colour
				// column sizes it again.
				MyCombo.Width = 0;
			}
		}

		/// <summary>
		/// Keeps the combo's width matched to the colour cell whenever the grid repaints, for
		/// example after a column is resized.
		/// </summary>
		private void DataGrid1_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{

			if (DataGrid1.CurrentCell.ColumnNumber == 4)
			{
				//expand the combo to fit the datagrid
				MyCombo.Width = DataGrid1.GetCurrentCellBounds().Width;
			}

		}

		/// <summary>
		/// Fires on every change to the combo text, whether typed or picked from the list, and
		/// copies that text into the grid's current cell.
		/// </summary>
		private void MyCombo_TextChanged(object sender, System.EventArgs e)
		{
			if (DataGrid1.CurrentCell.ColumnNumber == 4)
			{
				MyCombo.Visible = false;
				if (((DataGrid1[DataGrid1.CurrentCell]) + "") == "")
				{
					//user selected the null value, referred to it as '*'
					SendKeys.Send("*");
				}
			}
			//put the value from the combobox into the datagrid field
			DataGrid1[DataGrid1.CurrentCell] = MyCombo.Text;
		}

		private void DataGrid1_Scroll(object sender, System.EventArgs e)
		{
			//
			//if the datagrid is scrolled - remove the combobox - it will
			//'follow' the grid!!
			//
			MyCombo.Visible = false;
			// It reappears only when CurrentCellChanged fires for the colour column again.
			MyCombo.Width = 0;
		}

		private void DataGrid1_Click(object sender, System.EventArgs e)
		{
			//
			// if the user clicks the datagrid elsewhere
			//on the form, remove the combo box
			//
			MyCombo.Visible = false;
			MyCombo.Width = 0;
			//make combo invisible until they move.
		}

		/// <summary>
		/// The bindings are cleared first because Find can run again after Clear, and adding a
		/// second binding to the same Text property would throw.
		/// </summary>
		private void CreateDataBindings()
		{
			txtCompanyID.DataBindings.Clear();
			txtCompanyName.DataBindings.Clear();
			txtStatus.DataBindings.Clear();
			txtEmployeeID.DataBindings.Clear();
			txtInvoiceNo.DataBindings.Clear();
			txtInvoiceDate.DataBindings.Clear();
			txtDatePaid.DataBindings.Clear();
			txtAmountPaid.DataBindings.Clear();
			// All eight boxes bind through the "INVOICE.column" path on ds, so they share one
			// BindingContext entry, and moving its Position moves them together.
			txtCompanyID.DataBindings.Add("Text", ds, "INVOICE.COMPANY_ID");
			txtCompanyName.DataBindings.Add("Text", ds, "INVOICE.COMPANY_NAME");
			txtStatus.DataBindings.Add("Text", ds, "INVOICE.STATUS");
			txtEmployeeID.DataBindings.Add("Text", ds, "INVOICE.EMPLOYEE_ID");
			txtInvoiceNo.DataBindings.Add("Text", ds, "INVOICE.INVOICE_NO");
			txtInvoiceDate.DataBindings.Add("Text", ds, "INVOICE.INVOICE_DATE");
			txtDatePaid.DataBindings.Add("Text", ds, "INVOICE.DATE_PAID");
			txtAmountPaid.DataBindings.Add("Text", ds, "INVOICE.AMOUNT_PAID");

		}

		private void CreateCustomerSet()
		{
			// Each load opens its own connection and closes it once Fill is done.
			SQLBaseConnection myConnection = new SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\\Gupta\\SQLBase 8.5\\sql.ini ");
			myConnection.Open();
			adaptor.SelectCommand = new SQLBaseCommand("SELECT COMPANY_ID, COMPANY_NAME, STATUS, EMPLOYEE_ID, INVOICE_NO, INVOICE_DATE, DATE_PAID, AMOUNT_PAID FROM INVOICE", myConnection);
			//Populate a new data set and table by calling the Fill method of the data adapter.
			//The FILL method creates a table automatically.

			ds = new DataSet();
			// Fill creates the INVOICE table in the new ds; bindings made earlier still point at
			// the old set, so CreateDataBindings has to follow.
			adaptor.Fill(ds, "INVOICE");
			myConnection.Close();
			cmdClearFields.Enabled = true;
			// Find stays disabled until Clear, so the invoice list is reloaded only after Clear.
			cmdFind.Enabled = false;
			DataGrid1.Visible = true;
			cmdSave.Enabled = true;

		}

		/// <summary>
		/// Loads the items of the invoice number shown in txtInvoiceNo and prepares myAdaptor to
		/// write edits to COLOR, QUANTITY and ITEM_PRICE back.
		/// </summary>
		private void CreateInvoiceSet()
		{
			string selectString = "SELECT INVOICE_NO, ITEM_NO, STYLE_ID, STYLE, COLOR, QUANTITY, ITEM_PRICE FROM INVOICE_ITEM WHERE INVOICE_NO = :sInvoiceNo";
			string updateString;
			SQLBaseConnection myConnection = new SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\\Gupta\\SQLBase 8.5\\sql.ini ");
			myConnection.Open();
			SQLBaseCommand myCommand = new SQLBaseCommand(selectString, myConnection);
			System.Data.IDbDataParameter invoiceParam = myCommand.CreateParameter();
			invoiceParam.ParameterName = "sInvoiceNo";
			invoiceParam.DbType = DbType.String;
			// The value comes from the bound box, which is why callers move the binding position
			// or create the bindings before they call this method.
			invoiceParam.Value = txtInvoiceNo.Text;
			myCommand.Parameters.Add(invoiceParam);
			myAdaptor = new SQLBaseDataAdapter(myCommand);
			//
			//need to tell myAdaptor how to update later, so that
			//database changes are recorded properly
			//
			updateString = "UPDATE INVOICE_ITEM SET COLOR=:sColor, QUANTITY=:sQuantity, ITEM_PRICE=:sItemPrice WHERE INVOICE_NO=:sInv and ITEM_NO=:sItemNo";
			myAdaptor.UpdateCommand = new SQLBaseCommand(updateString, myConnection);
			// Each parameter takes its value from the named column of the changed row; INVOICE_NO
			// and ITEM_NO pick the row in the WHERE clause by their values as loaded, so an edited
			// key cell still updates the row it came from.
			myAdaptor.UpdateCommand.Parameters.Add("sColor", DbType.String, "COLOR");
			myAdaptor.UpdateCommand.Parameters.Add("sQuantity", DbType.String, "QUANTITY");
			myAdaptor.UpdateCommand.Parameters.Add("sItemPrice", DbType.String, "ITEM_PRICE");
			myAdaptor.UpdateCommand.Parameters.Add("sInv", DbType.String, "INVOICE_NO").SourceVersion = DataRowVersion.Original;
			myAdaptor.UpdateCommand.Parameters.Add("sItemNo", DbType.String, "ITEM_NO").SourceVersion = DataRowVersion.Original;
			//
			//and the table mapping
			//
			myAdaptor.TableMappings.Add("Table", "Invoice_Item");
			//
			//now, set a schema
			//
			myDataSet = new DataSet();
			// FillSchema creates the table with its columns, and with any key the database
			// reports, before any rows arrive.
			myAdaptor.FillSchema(myDataSet, SchemaType.Mapped, "Invoice_Item");
			//
			//and allow for the automatic generation of new schema details, in case
			//these are not presently in the table

			myAdaptor.MissingSchemaAction = MissingSchemaAction.AddWithKey;
			myAdaptor.Fill(myDataSet, "Invoice_Item");
			// The rows stay in myDataSet; Save's Update opens the connection again for itself.
			myConnection.Close();

			//assign the datasource of the DataGrid1 control to the table
			//into the newly created DataSet

			DataGrid1.DataSource = myDataSet.Tables["Invoice_Item"];

		}

		/// <summary>
		/// The order matters: the set must exist before the boxes bind to it, and the item load
		/// reads the bound invoice number.
		/// </summary>
		private void cmdFind_Click(object sender, System.EventArgs e)
		{

			CreateCustomerSet();
			CreateDataBindings();
			CreateInvoiceSet();

		}

		private void cmdNavigate0_Click(object sender, System.EventArgs e)
		{

			// Before the first Find there is no INVOICE table to move in.
			if (!ds.Tables.Contains("INVOICE")) return;
			// Position 0 is the first invoice; the bound boxes follow it and the items are
			// reloaded for it.
			this.BindingContext[ds, "INVOICE"].Position = 0;
			CreateInvoiceSet();

		}

		private void cmdNavigate1_Click(object sender, System.EventArgs e)
		{

			if (!ds.Tables.Contains("INVOICE")) return;
			// At the first row the binding manager keeps Position at 0, so this step then only
			// reloads the same items.
			this.BindingContext[ds, "INVOICE"].Position += -1;
			CreateInvoiceSet();

		}

		private void cmdNavigate2_Click(object sender, System.EventArgs e)
		{

			if (!ds.Tables.Contains("INVOICE")) return;
			this.BindingContext[ds, "INVOICE"].Position += 1;
			CreateInvoiceSet();

		}

		private void cmdNavigate3_Click(object sender, System.EventArgs e)
		{

			if (!ds.Tables.Contains("INVOICE")) return;
			// The binding manager holds Position within the rows, so adding Count lands on the
			// last row; for example, with 5 rows, position 1 plus 5 gives 6, which is held to 4.
			this.BindingContext[ds, "INVOICE"].Position += this.BindingContext[ds, "INVOICE"].Count;
			CreateInvoiceSet();

		}

		private void cmdClearFields_Click(object sender, System.EventArgs e)
		{

			// Only the boxes' text is cleared and the grid hidden; ds keeps its rows, so the
			// navigation buttons still move through them.
			txtCompanyID.Clear();
			txtCompanyName.Clear();
			txtStatus.Clear();
			txtEmployeeID.Clear();
			txtInvoiceNo.Clear();
			txtInvoiceDate.Clear();
			txtDatePaid.Clear();
			txtAmountPaid.Clear();
			DataGrid1.Visible = false;
			cmdFind.Enabled = true;
			cmdClearFields.Enabled = false;
			cmdSave.Enabled = false;

		}

		private void cmdClose_Click(object sender, System.EventArgs e)
		{
			// Disposing the main form destroys its window, which ends Application.Run in Main.
			this.Dispose();
		}

		private void cmdSave_Click(object sender, System.EventArgs e)
		{
			//
			// this code will update the changes to the database.
			//
			if (myDataSet.HasChanges(DataRowState.Modified))
			{
				dstemp = new DataSet();
				// Only modified rows are sent; added or deleted grid rows are left out, matching
				// the single UpdateCommand set up in CreateInvoiceSet, and alone save nothing.
				dstemp = myDataSet.GetChanges(DataRowState.Modified);
				// Update runs the UpdateCommand once for each row in the copy, taking each
				// parameter from its column; the row states in myDataSet are left as they were.
				myAdaptor.Update(dstemp, "Invoice_Item");
				MessageBox.Show("Records Updated", "Message");
			}

		}
	}
}
