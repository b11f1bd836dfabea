/*
 * Shows invoices from a SQLBase database in a Windows Forms window and lets the user edit their
 * line items. Find loads every INVOICE row into ds, binds the read-only text boxes to it, then
 * loads the items of the shown invoice into myDataSet for the grid. Each navigation button moves
 * the INVOICE binding position and reloads those items. A hidden ComboBox of colors lives inside
 * the grid and is laid over the current cell when that cell is in the COLOR column. Save sends
 * only modified item rows back through myAdaptor's UPDATE command.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Gupta.SQLBase.Data;
using System.Data;

namespace JSharp_Tut4
{
public class frmSearch: Form
{
    public SQLBaseConnection conn;
	public SQLBaseDataAdapter adaptor;
	/// <summary>
	/// Holds the INVOICE table that the text boxes bind to; CreateCustomerSet replaces this object,
	/// so the bindings must be rebuilt after each load.
	/// </summary>
	public DataSet ds;
    /// <summary>
    /// Carries both the SELECT and the UPDATE for invoice items; Save reuses it, so it must come
    /// from the latest CreateInvoiceSet call.
    /// </summary>
    public SQLBaseDataAdapter myAdaptor;
	/// <summary>
	/// Receives only the modified item rows when Save runs.
	/// </summary>
	public DataSet dstemp;
	/// <summary>
	/// Holds the Invoice_Item table shown in DataGrid1.
	/// </summary>
	public DataSet myDataSet;
	public ComboBox MyCombo;
	private Button cmdSave;

	public frmSearch()	{
		conn=new SQLBaseConnection();
		adaptor=new SQLBaseDataAdapter();
		ds=new DataSet();
		myAdaptor=new SQLBaseDataAdapter();
		dstemp=new DataSet();
		myDataSet=new DataSet();
		MyCombo=new ComboBox();
		InitializeComponent();
	}

	protected override void Dispose(bool disposing) {
		if(disposing){
			if(components != null){
				components.Dispose();
			}
		}
		base.Dispose(disposing);
	}

	public Label lblNavigate;

	public DataGrid DataGrid1;
	public Label label9;

	public TextBox txtAmountPaid;

	public Label Label8;

	public TextBox txtDatePaid;

	public Label Label7;

	public TextBox txtInvoiceDate;

	public Label Label6;

	public TextBox txtInvoiceNo;

	public Label Label5;

	public TextBox txtEmployeeID;

	public Label Label4;

	public TextBox txtStatus;

	public Label Label3;

	public TextBox txtCompanyName;

	public Label Label2;

	public TextBox txtCompanyID;

	public Label Label1;

	public Button cmdClose;

	public GroupBox GroupBox2;

	public Button cmdNavigate3;

	public Button cmdNavigate2;

	public Button cmdNavigate1;

	public Button cmdNavigate0;

	public Button cmdClearFields;

	public Button cmdFind;

	public GroupBox GroupBox3;

	Container components=null;

	void InitializeComponent(){
		this.lblNavigate=new System.Windows.Forms.Label();
		this.DataGrid1=new System.Windows.Forms.DataGrid();
		this.cmdClose=new System.Windows.Forms.Button();
		this.GroupBox2=new System.Windows.Forms.GroupBox();
		this.cmdNavigate3=new System.Windows.Forms.Button();
		this.cmdNavigate2=new System.Windows.Forms.Button();
		this.cmdNavigate1=new System.Windows.Forms.Button();
		this.cmdNavigate0=new System.Windows.Forms.Button();
		this.cmdClearFields=new System.Windows.Forms.Button();
		this.cmdFind=new System.Windows.Forms.Button();
		this.GroupBox3=new System.Windows.Forms.GroupBox();
		this.label9=new System.Windows.Forms.Label();
		this.txtAmountPaid=new System.Windows.Forms.TextBox();
		this.Label8=new System.Windows.Forms.Label();
		this.txtDatePaid=new System.Windows.Forms.TextBox();
		this.Label7=new System.Windows.Forms.Label();
		this.txtInvoiceDate=new System.Windows.Forms.TextBox();
		this.Label6=new System.Windows.Forms.Label();
		this.txtInvoiceNo=new System.Windows.Forms.TextBox();
		this.Label5=new System.Windows.Forms.Label();
		this.txtEmployeeID=new System.Windows.Forms.TextBox();
		this.Label4=new System.Windows.Forms.Label();
		this.txtStatus=new System.Windows.Forms.TextBox();
		this.Label3=new System.Windows.Forms.Label();
		this.txtCompanyName=new System.Windows.Forms.TextBox();
		this.Label2=new System.Windows.Forms.Label();
		this.txtCompanyID=new System.Windows.Forms.TextBox();
		this.Label1=new System.Windows.Forms.Label();
		this.cmdSave=new System.Windows.Forms.Button();
		((System.ComponentModel.ISupportInitialize)(this.DataGrid1)).BeginInit();
		this.GroupBox2.SuspendLayout();
		this.SuspendLayout();

		this.lblNavigate.Font=new System.Drawing.Font("Microsoft Sans Serif",12,System.Drawing.FontStyle.Bold,System.Drawing.GraphicsUnit.Point,((System.Byte)(0)));
		this.lblNavigate.ForeColor=Color.FromArgb(((System.Byte)(128)),((System.Byte)(128)),((System.Byte)(255)));
		this.lblNavigate.Location=new System.Drawing.Point(162,-23);
		this.lblNavigate.Name="lblNavigate";
		this.lblNavigate.Size=new System.Drawing.Size(184,24);
		this.lblNavigate.TabIndex=85;
		this.lblNavigate.Text="Navigate Result Set";
		this.DataGrid1.DataMember="";
		this.DataGrid1.HeaderForeColor=System.Drawing.SystemColors.ControlText;
		this.DataGrid1.Location=new System.Drawing.Point(112,248);
		this.DataGrid1.Name="DataGrid1";
		this.DataGrid1.Size=new System.Drawing.Size(488,136);
		this.DataGrid1.TabIndex=84;
		this.DataGrid1.Visible=false;
		this.DataGrid1.Click+=new System.EventHandler(this.DataGrid1_Click);
		this.DataGrid1.TextChanged+=new System.EventHandler(this.DataGrid1_TextChanged);
		this.DataGrid1.CurrentCellChanged+=new System.EventHandler(this.DataGrid1_CurrentCellChanged);
		this.DataGrid1.Paint+=new System.Windows.Forms.PaintEventHandler(this.DataGrid1_Paint);
		this.DataGrid1.Scroll+=new System.EventHandler(this.DataGrid1_Scroll);
		this.MyCombo.TextChanged+=new System.EventHandler(this.MyCombo_TextChanged);
		this.cmdClose.Location=new System.Drawing.Point(14,257);
		this.cmdClose.Name="cmdClose";
		this.cmdClose.Size=new System.Drawing.Size(48,24);
		this.cmdClose.TabIndex=83;
		this.cmdClose.Text="Close";
		this.cmdClose.Click+=new System.EventHandler(this.cmdClose_Click);
		this.GroupBox2.Controls.AddRange(new System.Windows.Forms.Control[] {
			this.cmdNavigate3,
			this.cmdNavigate2,
			this.cmdNavigate1,
			this.cmdNavigate0});
		this.GroupBox2.Location=new System.Drawing.Point(152,64);
		this.GroupBox2.Name="GroupBox2";
		this.GroupBox2.Size=new System.Drawing.Size(184,48);
		this.GroupBox2.TabIndex=65;
		this.GroupBox2.TabStop=false;
		this.GroupBox2.Text="Navigation";
		this.cmdNavigate3.Location=new System.Drawing.Point(128,16);
		this.cmdNavigate3.Name="cmdNavigate3";
		this.cmdNavigate3.Size=new System.Drawing.Size(40,23);
		this.cmdNavigate3.TabIndex=3;
		this.cmdNavigate3.Text=">>";
		this.cmdNavigate3.Click+=new System.EventHandler(this.cmdNavigate3_Click);
		this.cmdNavigate2.Location=new System.Drawing.Point(88,16);
		this.cmdNavigate2.Name="cmdNavigate2";
		this.cmdNavigate2.Size=new System.Drawing.Size(40,23);
		this.cmdNavigate2.TabIndex=2;
		this.cmdNavigate2.Text=">";
		this.cmdNavigate2.Click+=new System.EventHandler(this.cmdNavigate2_Click);
		this.cmdNavigate1.Location=new System.Drawing.Point(48,16);
		this.cmdNavigate1.Name="cmdNavigate1";
		this.cmdNavigate1.Size=new System.Drawing.Size(40,23);
		this.cmdNavigate1.TabIndex=1;
		this.cmdNavigate1.Text="<";
		this.cmdNavigate1.Click+=new System.EventHandler(this.cmdNavigate1_Click);
		this.cmdNavigate0.Location=new System.Drawing.Point(8,16);
		this.cmdNavigate0.Name="cmdNavigate0";
		this.cmdNavigate0.Size=new System.Drawing.Size(40,23);
		this.cmdNavigate0.TabIndex=0;
		this.cmdNavigate0.Text="<<";
		this.cmdNavigate0.Click+=new System.EventHandler(this.cmdNavigate0_Click);
		this.cmdClearFields.Enabled=false;
		this.cmdClearFields.Location=new System.Drawing.Point(14,73);
		this.cmdClearFields.Name="cmdClearFields";
		this.cmdClearFields.Size=new System.Drawing.Size(48,24);
		this.cmdClearFields.TabIndex=64;
		this.cmdClearFields.Text="Clear";
		this.cmdClearFields.Click+=new System.EventHandler(this.cmdClearFields_Click);
		this.cmdFind.Location=new System.Drawing.Point(14,41);
		this.cmdFind.Name="cmdFind";
		this.cmdFind.Size=new System.Drawing.Size(48,24);
		this.cmdFind.TabIndex=63;
		this.cmdFind.Text="Find";
		this.cmdFind.Click+=new System.EventHandler(this.cmdFind_Click);
		this.GroupBox3.Location=new System.Drawing.Point(6,25);
		this.GroupBox3.Name="GroupBox3";
		this.GroupBox3.Size=new System.Drawing.Size(64,80);
		this.GroupBox3.TabIndex=66;
		this.GroupBox3.TabStop=false;
		this.GroupBox3.Text="Query";
		this.label9.Font=new System.Drawing.Font("Microsoft Sans Serif",12,System.Drawing.FontStyle.Bold,System.Drawing.GraphicsUnit.Point,((System.Byte)(0)));
		this.label9.ForeColor=Color.FromArgb(((System.Byte)(128)),((System.Byte)(128)),((System.Byte)(255)));
		this.label9.Location=new System.Drawing.Point(176,16);
		this.label9.Name="label9";
		this.label9.Size=new System.Drawing.Size(184,24);
		this.label9.TabIndex=86;
		this.label9.Text="Navigate Result Set";
		this.txtAmountPaid.BackColor=Color.FromArgb(((System.Byte)(255)),((System.Byte)(255)),((System.Byte)(192)));
		this.txtAmountPaid.Enabled=false;
		this.txtAmountPaid.Location=new System.Drawing.Point(400,208);
		this.txtAmountPaid.Name="txtAmountPaid";
		this.txtAmountPaid.TabIndex=102;
		this.txtAmountPaid.Text="";
		this.Label8.Location=new System.Drawing.Point(312,208);
		this.Label8.Name="Label8";
		this.Label8.TabIndex=101;
		this.Label8.Text="Amount Paid";
		this.txtDatePaid.BackColor=Color.FromArgb(((System.Byte)(255)),((System.Byte)(255)),((System.Byte)(192)));
		this.txtDatePaid.Enabled=false;
		this.txtDatePaid.Location=new System.Drawing.Point(400,184);
		this.txtDatePaid.Name="txtDatePaid";
		this.txtDatePaid.TabIndex=100;
		this.txtDatePaid.Text="";
		this.Label7.Location=new System.Drawing.Point(312,184);
		this.Label7.Name="Label7";
		this.Label7.TabIndex=99;
		this.Label7.Text="Date Paid";
		this.txtInvoiceDate.BackColor=Color.FromArgb(((System.Byte)(255)),((System.Byte)(255)),((System.Byte)(192)));
		this.txtInvoiceDate.Enabled=false;
		this.txtInvoiceDate.Location=new System.Drawing.Point(400,160);
		this.txtInvoiceDate.Name="txtInvoiceDate";
		this.txtInvoiceDate.TabIndex=98;
		this.txtInvoiceDate.Text="";
		this.Label6.Location=new System.Drawing.Point(312,160);
		this.Label6.Name="Label6";
		this.Label6.TabIndex=97;
		this.Label6.Text="Date of Invoice";
		this.txtInvoiceNo.BackColor=Color.FromArgb(((System.Byte)(255)),((System.Byte)(255)),((System.Byte)(192)));
		this.txtInvoiceNo.Enabled=false;
		this.txtInvoiceNo.Location=new System.Drawing.Point(400,136);
		this.txtInvoiceNo.Name="txtInvoiceNo";
		this.txtInvoiceNo.TabIndex=96;
		this.txtInvoiceNo.Text="";
		this.Label5.Location=new System.Drawing.Point(312,136);
		this.Label5.Name="Label5";
		this.Label5.TabIndex=95;
		this.Label5.Text="Invoice Number";
		this.txtEmployeeID.BackColor=Color.FromArgb(((System.Byte)(255)),((System.Byte)(255)),((System.Byte)(192)));
		this.txtEmployeeID.Enabled=false;
		this.txtEmployeeID.Location=new System.Drawing.Point(208,208);
		this.txtEmployeeID.Name="txtEmployeeID";
		this.txtEmployeeID.TabIndex=94;
		this.txtEmployeeID.Text="";
		this.Label4.Location=new System.Drawing.Point(128,208);
		this.Label4.Name="Label4";
		this.Label4.Size=new System.Drawing.Size(72,23);
		this.Label4.TabIndex=93;
		this.Label4.Text="Employee ID";
		this.txtStatus.BackColor=Color.FromArgb(((System.Byte)(255)),((System.Byte)(255)),((System.Byte)(192)));
		this.txtStatus.Enabled=false;
		this.txtStatus.Location=new System.Drawing.Point(208,184);
		this.txtStatus.Name="txtStatus";
		this.txtStatus.TabIndex=92;
		this.txtStatus.Text="";
		this.Label3.Location=new System.Drawing.Point(152,184);
		this.Label3.Name="Label3";
		this.Label3.Size=new System.Drawing.Size(48,23);
		this.Label3.TabIndex=91;
		this.Label3.Text="Status";
		this.txtCompanyName.BackColor=Color.FromArgb(((System.Byte)(255)),((System.Byte)(255)),((System.Byte)(192)));
		this.txtCompanyName.Enabled=false;
		this.txtCompanyName.Location=new System.Drawing.Point(208,160);
		this.txtCompanyName.Name="txtCompanyName";
		this.txtCompanyName.TabIndex=90;
		this.txtCompanyName.Text="";
		this.Label2.Location=new System.Drawing.Point(104,160);
		this.Label2.Name="Label2";
		this.Label2.Size=new System.Drawing.Size(96,23);
		this.Label2.TabIndex=89;
		this.Label2.Text="Company Name";
		this.txtCompanyID.BackColor=Color.FromArgb(((System.Byte)(255)),((System.Byte)(255)),((System.Byte)(192)));
		this.txtCompanyID.Enabled=false;
		this.txtCompanyID.Location=new System.Drawing.Point(208,136);
		this.txtCompanyID.Name="txtCompanyID";
		this.txtCompanyID.TabIndex=88;
		this.txtCompanyID.Text="";
		this.Label1.Location=new System.Drawing.Point(120,136);
		this.Label1.Name="Label1";
		this.Label1.Size=new System.Drawing.Size(80,23);
		this.Label1.TabIndex=87;
		this.Label1.Text="Company ID";
		this.cmdSave.Location=new System.Drawing.Point(16,200);
		this.cmdSave.Name="cmdSave";
		this.cmdSave.Size=new System.Drawing.Size(48,23);
		this.cmdSave.TabIndex=103;
		this.cmdSave.Text="Save";
		this.cmdSave.Click+=new System.EventHandler(this.cmdSave_Click);
		this.AutoScaleBaseSize=new System.Drawing.Size(5,13);
		this.ClientSize=new System.Drawing.Size(624,397);
		this.Controls.AddRange(new System.Windows.Forms.Control[] {
			this.cmdSave,
			this.txtAmountPaid,
			this.Label8,
			this.txtDatePaid,
			this.Label7,
			this.txtInvoiceDate,
			this.Label6,
			this.txtInvoiceNo,
			this.Label5,
			this.txtEmployeeID,
			this.Label4,
			this.txtStatus,
			this.Label3,
			this.txtCompanyName,
			this.Label2,
			this.txtCompanyID,
			this.Label1,
			this.label9,
			this.lblNavigate,
			this.DataGrid1,
			this.cmdClose,
			this.GroupBox2,
			this.cmdClearFields,
			this.cmdFind,
			this.GroupBox3});
		this.Name="frmSearch";
		this.Text="Form1";
		this.Load+=new System.EventHandler(this.frmSearch_Load);
		((System.ComponentModel.ISupportInitialize)(this.DataGrid1)).EndInit();
		this.GroupBox2.ResumeLayout(false);
		this.ResumeLayout(false);
	}

	/// <summary>
	/// Windows Forms needs a single-threaded apartment on the UI thread.
	/// </summary>
	[STAThread]
	public static void Main(String[] args) {
		Application.Run(new frmSearch());
	}

	/// <summary>
	/// Clearing first keeps a control from getting a second Text binding when Find runs again. The
	/// binding paths name the table and column inside ds, so every box follows the same INVOICE
	/// position.
	/// </summary>
	private void CreateDataBindings() {
		txtCompanyID.DataBindings.Clear();
		txtCompanyName.DataBindings.Clear();
		txtStatus.DataBindings.Clear();
		txtEmployeeID.DataBindings.Clear();
		txtInvoiceNo.DataBindings.Clear();
		txtInvoiceDate.DataBindings.Clear();
		txtDatePaid.DataBindings.Clear();
		txtAmountPaid.DataBindings.Clear();
		txtCompanyID.DataBindings.Add("Text", ds, "INVOICE.COMPANY_ID");
		txtCompanyName.DataBindings.Add("Text", ds, "INVOICE.COMPANY_NAME");
		txtStatus.DataBindings.Add("Text", ds, "INVOICE.STATUS");
		txtEmployeeID.DataBindings.Add("Text", ds, "INVOICE.EMPLOYEE_ID");
		txtInvoiceNo.DataBindings.Add("Text", ds, "INVOICE.INVOICE_NO");
		txtInvoiceDate.DataBindings.Add("Text", ds, "INVOICE.INVOICE_DATE");
		txtDatePaid.DataBindings.Add("Text", ds, "INVOICE.DATE_PAID");
		txtAmountPaid.DataBindings.Add("Text", ds, "INVOICE.AMOUNT_PAID");
	}

	private void CreateCustomerSet() {
		// This local connection hides the conn field. The field is left untouched.
		SQLBaseConnection conn = new SQLBaseConnection("data source=island; uid = sysadm; pwd= YOUR_PASSWORD; ini=D:\\Gupta\\SQLBase 8.5\\sql.ini ");
		conn.Open();
		String CommandText="SELECT COMPANY_ID, COMPANY_NAME, STATUS, EMPLOYEE_ID, INVOICE_NO, INVOICE_DATE, DATE_PAID, AMOUNT_PAID FROM INVOICE";
		SQLBaseCommand cmd = new SQLBaseCommand(CommandText, conn);
		adaptor.SelectCommand=cmd;
		// A new DataSet drops rows from any earlier Find. The old bindings still point at the
		// previous object until CreateDataBindings runs.
		ds = new DataSet();
		adaptor.Fill(ds, "INVOICE");
		conn.Close();
		// Switches the buttons to the loaded state; cmdClearFields_Click reverses each of these.
		cmdClearFields.Enabled=true;
		cmdFind.Enabled=false;
		DataGrid1.Visible=true;
		cmdSave.Enabled=true;
	}

	//Create invoice items dataset
	private void CreateInvoiceSet() {

		String CommandText;
		SQLBaseConnection conn = new SQLBaseConnection("data source=island; uid = sysadm; pwd= YOUR_PASSWORD; ini=D:\\Gupta\\SQLBase 8.5\\sql.ini ");
		conn.Open();
		// Only the items of the invoice whose number is in txtInvoiceNo are loaded. That box is
		// bound, so it must already show the current INVOICE row.
		CommandText="SELECT INVOICE_NO, ITEM_NO, STYLE_ID, STYLE, COLOR, QUANTITY, ITEM_PRICE " + "FROM INVOICE_ITEM WHERE INVOICE_NO = :sInvoiceNo";
		SQLBaseCommand cmd = new SQLBaseCommand(CommandText, conn);
		// The value is read once, here, from the text box, not from a data row.
		cmd.Parameters.Add("sInvoiceNo", DbType.String, "INVOICE_NO").Value = txtInvoiceNo.Text;
		myAdaptor = new SQLBaseDataAdapter(cmd);

		//Modify the SQL statement to allow dynamic updating
		CommandText ="UPDATE INVOICE_ITEM SET COLOR=:sColor, QUANTITY=:sQuantity, ITEM_PRICE=:sItemPrice " + "WHERE INVOICE_NO=:sInv and ITEM_NO=:sItemNo";

		SQLBaseCommand updateCmd = new SQLBaseCommand(CommandText, conn);
		myAdaptor.UpdateCommand = updateCmd;
		// Each update parameter names a source column, so Update fills it from every changed row
		// in turn.
		updateCmd.Parameters.Add("sColor", DbType.String, "COLOR");
		updateCmd.Parameters.Add("sQuantity", DbType.String, "QUANTITY");
		updateCmd.Parameters.Add("sItemPrice", DbType.String, "ITEM_PRICE");
		// The WHERE keys use the row's original values, so editing INVOICE_NO or ITEM_NO in the
		// grid still updates the row as it was loaded.
		updateCmd.Parameters.Add("sInv", DbType.String, "INVOICE_NO").SourceVersion = DataRowVersion.Original;
		updateCmd.Parameters.Add("sItemNo", DbType.String, "ITEM_NO").SourceVersion = DataRowVersion.Original;
		myAdaptor.TableMappings.Add("Table", "Invoice_Item");
		myDataSet = new DataSet();
		// FillSchema brings in the table's key and column rules before any rows arrive. AddWithKey
		// also adds key information for anything Fill finds missing.
		myAdaptor.FillSchema(myDataSet, SchemaType.Source, "Invoice_Item");
		myAdaptor.MissingSchemaAction = MissingSchemaAction.AddWithKey;
		myAdaptor.Fill(myDataSet, "Invoice_Item");
		// The rows stay in myDataSet; Save's Update opens the connection again for itself.
		conn.Close();
		// The grid is bound to the table, so column index 4 is COLOR, the fifth selected column.
		DataGrid1.DataSource=myDataSet.Tables["Invoice_Item"];
	}

	/// <summary>
	/// The order matters: ds must exist before the boxes bind to it, and the boxes must show an
	/// invoice number before its items can be queried.
	/// </summary>
	private void cmdFind_Click(Object sender, EventArgs e) {
		CreateCustomerSet();
		CreateDataBindings();
		CreateInvoiceSet();
	}


	private void cmdNavigate0_Click(Object sender, EventArgs e) {
		// Before the first Find there is no INVOICE table to move in.
		if (ds == null || !ds.Tables.Contains("INVOICE")) return;
		BindingContext[ds, "INVOICE"].Position = 0;
		CreateInvoiceSet();
	}

	/// <summary>
	/// Stops at the first row. The items are reloaded even when the position did not move.
	/// </summary>
	private void cmdNavigate1_Click(Object sender, EventArgs e) {
		if (ds == null || !ds.Tables.Contains("INVOICE")) return;
		if (BindingContext[ds, "INVOICE"].Position > 0)
			BindingContext[ds, "INVOICE"].Position = BindingContext[ds, "INVOICE"].Position - 1;
		CreateInvoiceSet();
	}

	private void cmdNavigate2_Click(Object sender, EventArgs e) {
		if (ds == null || !ds.Tables.Contains("INVOICE")) return;
		// Example: with 5 invoices at position 4, 4 < 4 is false, so the position stays at 4.
		if (BindingContext[ds, "INVOICE"].Position < ds.Tables["INVOICE"].Rows.Count - 1)
			BindingContext[ds, "INVOICE"].Position = BindingContext[ds, "INVOICE"].Position + 1;
		CreateInvoiceSet();
	}

	private void cmdNavigate3_Click(Object sender, EventArgs e) {
		if (ds == null || !ds.Tables.Contains("INVOICE")) return;
		BindingContext[ds, "INVOICE"].Position = ds.Tables["INVOICE"].Rows.Count - 1;
		CreateInvoiceSet();
	}

	/// <summary>
	/// Only the boxes' text is cleared; their bindings stay in place until the next Find rebuilds
	/// them.
	/// </summary>
	private void cmdClearFields_Click(Object sender, EventArgs e) {
		txtCompanyID.Clear();
		txtCompanyName.Clear();
		txtStatus.Clear();
		txtEmployeeID.Clear();
		txtInvoiceNo.Clear();
		txtInvoiceDate.Clear();
		txtDatePaid.Clear();
		txtAmountPaid.Clear();
		DataGrid1.Visible=false;
		cmdFind.Enabled=true;
		cmdClearFields.Enabled=false;
		cmdSave.Enabled=false;
	}

	private void cmdClose_Click(Object sender, EventArgs e) {
		Dispose();
		Close();
	}

	/// <summary>
	/// The combo is a child of the grid, so its Left and Top are grid coordinates. Making the row
	/// height equal to the combo height lets it cover a cell exactly.
	/// </summary>
	private void frmSearch_Load(Object sender, EventArgs e) {
		MyCombo.Name="MyCombo";
		MyCombo.Visible=false;
		MyCombo.Items.Clear();
		MyCombo.Items.Add("Black");
		MyCombo.Items.Add("Blue");
		MyCombo.Items.Add("Red");
		MyCombo.Items.Add("Green");
		MyCombo.Items.Add("Yellow");
		DataGrid1.AlternatingBackColor=Color.FromName("LightBlue");
		DataGrid1.HeaderForeColor=Color.FromName("Black");
		DataGrid1.HeaderBackColor=Color.FromName("Yellow");
		DataGrid1.GridLineStyle=DataGridLineStyle.Solid;
		DataGrid1.PreferredRowHeight=MyCombo.Height;
		DataGrid1.Controls.Add(MyCombo);
	}


	/// <summary>
	/// Keeps the combo as wide as the current COLOR cell when the grid repaints.
	/// </summary>
	private void DataGrid1_Paint(Object sender, PaintEventArgs e) {
		if (DataGrid1.CurrentCell.ColumnNumber == 4) {
			MyCombo.Width=DataGrid1.GetCurrentCellBounds().Width;
		}
	}

	/// <summary>
	/// Choosing a color hides the combo and writes its text into the current cell. An empty cell
	/// first gets a "*" keystroke.
	/// </summary>
	private void MyCombo_TextChanged(Object sender, EventArgs e) {
		if (DataGrid1.CurrentCell.ColumnNumber == 4) {
			MyCombo.Visible=false;
			if ((DataGrid1[DataGrid1.CurrentCell] + "")=="") {
				SendKeys.Send("*");
			}
			DataGrid1[DataGrid1.CurrentCell]=MyCombo.Text;
		}
	}

	/// <summary>
	/// Entering a COLOR cell moves the combo onto it and preloads the cell's value. Any other
	/// column hides the combo and sets its width to zero.
	/// </summary>
	private void DataGrid1_CurrentCellChanged(Object sender, EventArgs e) {
		// The combo is sized to the current cell here: Mono's DataGrid raises no Paint event.
		if (DataGrid1.CurrentCell.ColumnNumber == 4) {
			MyCombo.Visible=false;
			MyCombo.Width=DataGrid1.GetCurrentCellBounds().Width;
			MyCombo.Left=DataGrid1.GetCurrentCellBounds().Left;
			MyCombo.Top=DataGrid1.GetCurrentCellBounds().Top;
			MyCombo.Text=DataGrid1[DataGrid1.CurrentCell].ToString();
			MyCombo.Visible=true;
		}
		else {
			MyCombo.Visible=false;
			MyCombo.Width=0;
		}
	}

	private void DataGrid1_TextChanged(Object sender, EventArgs e) {
		if (DataGrid1.CurrentCell.ColumnNumber == 4) {
			MyCombo.Visible=false;
			if ((DataGrid1[DataGrid1.CurrentCell] + "")=="") {
				SendKeys.Send("*");
			}
		}
		DataGrid1.Text=MyCombo.SelectedText;
	}

	/// <summary>
	/// Scrolling moves the cells away from the combo, so it is hidden until the current cell
	/// changes again.
	/// </summary>
	private void DataGrid1_Scroll(Object sender, EventArgs e) {
		MyCombo.Visible=false;
		MyCombo.Width=0;
	}

	private void DataGrid1_Click(Object sender, EventArgs e) {
		MyCombo.Visible=false;
		MyCombo.Width=0;
	}

	/// <summary>
	/// GetChanges returns null when no row is in the Modified state, for example when rows were
	/// only added or deleted. Only those rows reach the UPDATE command.
	/// </summary>
	private void cmdSave_Click(Object sender, System.EventArgs e) {
		if (myDataSet.HasChanges()) {
			dstemp=new DataSet();
			dstemp=myDataSet.GetChanges(DataRowState.Modified);
			if (dstemp != null) {
				myAdaptor.Update(dstemp, "Invoice_Item");
				MessageBox.Show("Records Updated", "Message");
			}
		}
	}
}
}
