/*
 * Shows INVOICE rows one at a time in text boxes, and shows in a grid the INVOICE_ITEM rows whose
 * invoice number matches the row on screen. Find loads the whole INVOICE table into the shared
 * DataSet, binds the text boxes to it and then queries the items for the current row. The
 * navigation buttons move the binding position over that table and query the items again. Clear
 * empties the boxes and hides the grid until the next Find.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using Gupta.SQLBase.Data;

namespace CSharp_Tut3
{
	public class frmSearch : System.Windows.Forms.Form
	{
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

		private SQLBaseConnection conn = new SQLBaseConnection();
		private SQLBaseDataAdapter adaptor = new SQLBaseDataAdapter();
		private DataSet ds = new DataSet();
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;


		public frmSearch()
		{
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
			((System.ComponentModel.ISupportInitialize)(this.DataGrid1)).BeginInit();
			this.GroupBox2.SuspendLayout();
			this.SuspendLayout();
			// 
			// lblNavigate
			// 
			this.lblNavigate.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblNavigate.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(128)), ((System.Byte)(128)), ((System.Byte)(255)));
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
			// frmSearch
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(672, 365);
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
			this.Text = "Company Information - Master/Detail";
			((System.ComponentModel.ISupportInitialize)(this.DataGrid1)).EndInit();
			this.GroupBox2.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new frmSearch());
		}



		/// <summary>
		/// Binds each text box's Text to one column of the INVOICE table in ds, so all eight follow
		/// the single position held by BindingContext[ds, "INVOICE"].
		/// </summary>
		private void CreateDataBindings()
		{
			// Old bindings are removed first because they point at the DataSet from the previous
			// Find, and adding a second binding for the same Text property would throw.
			txtCompanyID.DataBindings.Clear();
			txtCompanyName.DataBindings.Clear();
			txtStatus.DataBindings.Clear();
			txtEmployeeID.DataBindings.Clear();
			txtInvoiceNo.DataBindings.Clear();
			txtInvoiceDate.DataBindings.Clear();
			txtDatePaid.DataBindings.Clear();
			txtAmountPaid.DataBindings.Clear();

			txtCompanyID.DataBindings.Add("Text", 
				ds,"INVOICE.COMPANY_ID");
			txtCompanyName.DataBindings.Add("Text", 
				ds,"INVOICE.COMPANY_NAME");
			txtStatus.DataBindings.Add("Text",
				ds,"INVOICE.STATUS");
			txtEmployeeID.DataBindings.Add("Text",
				ds,"INVOICE.EMPLOYEE_ID");
			txtInvoiceNo.DataBindings.Add("Text",
				ds,"INVOICE.INVOICE_NO");
			txtInvoiceDate.DataBindings.Add("Text",
				ds,"INVOICE.INVOICE_DATE");
			txtDatePaid.DataBindings.Add("Text",
				ds,"INVOICE.DATE_PAID");
			txtAmountPaid.DataBindings.Add("Text",
				ds,"INVOICE.AMOUNT_PAID");
		}
		
		/// <summary>
		/// Loads every INVOICE row into a fresh ds over its own connection, which is closed after
		/// Fill. It then disables Find, enables Clear and shows the grid.
		/// </summary>
		private void CreateCustomerSet()
		{

			SQLBaseConnection connection = new SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\\Gupta\\SQLBase 8.5\\sql.ini ");
			connection.Open();
			adaptor.SelectCommand = new SQLBaseCommand(
				"SELECT COMPANY_ID, COMPANY_NAME, STATUS, "
				+"EMPLOYEE_ID, INVOICE_NO, "
				+"INVOICE_DATE, DATE_PAID, "
				+"AMOUNT_PAID "
				+"FROM INVOICE" ,connection );
			// A new DataSet each time keeps a second Find from appending rows to the table filled
			// by the first.
			ds = new DataSet();
			adaptor.Fill(ds,"INVOICE");
			
			connection.Close();
			cmdClearFields.Enabled = true;
			cmdFind.Enabled = false;
			DataGrid1.Visible = true;
		}


		/// <summary>
		/// Reloads the grid with the INVOICE_ITEM rows for the invoice number in txtInvoiceNo,
		/// which the bindings set from the current INVOICE row.
		/// </summary>
		private void CreateInvoiceSet()
		{
			
			String SQLQ = "SELECT INVOICE_NO, ITEM_NO, STYLE_ID, STYLE, COLOR, QUANTITY, "					
				+"ITEM_PRICE "					
				+"FROM INVOICE_ITEM "
				+"WHERE INVOICE_NO = :INVOICE_NO";

			SQLBaseConnection localConn = new SQLBaseConnection("data source=island; uid = sysadm; pwd= <password>; ini=D:\\Gupta\\SQLBase 8.5\\sql.ini ");
			localConn.Open();
			SQLBaseCommand cmd = new SQLBaseCommand(SQLQ, localConn);
			IDbDataParameter invoiceParam = cmd.CreateParameter();
			invoiceParam.ParameterName = "INVOICE_NO";
			// This parameter fills the :INVOICE_NO placeholder in the query, passing the text box
			// value as a string.
			invoiceParam.Value = txtInvoiceNo.Text;
			cmd.Parameters.Add(invoiceParam);
			SQLBaseDataAdapter localAdapter;
			localAdapter = new SQLBaseDataAdapter(cmd);
			DataSet localDS;
			localAdapter.TableMappings.Add("Table", "Invoice_Item");
			localDS = new DataSet();
			localAdapter.Fill(localDS,"Invoice_Item");
			// Binding the grid to the table rather than to the DataSet makes it show the item rows
			// directly, with no table list to expand.
			DataGrid1.DataSource = localDS.Tables["Invoice_Item"];

			localConn.Close();
            
		}

		/// <summary>
		/// The bindings must follow the load because the load replaces ds. The item query must
		/// follow the bindings because it reads the invoice number they place in txtInvoiceNo.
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
			// Each navigation handler moves the shared position and then reruns the item query, so
			// the grid matches the invoice now shown.
			BindingContext[ds,"INVOICE"].Position = 0;
			CreateInvoiceSet();
		}

		private void cmdNavigate1_Click(object sender, System.EventArgs e)
		{
			if (!ds.Tables.Contains("INVOICE")) return;
			// The currency manager clamps the position to the row range, so pressing this on the
			// first row leaves it at row 0.
			BindingContext[ds,"INVOICE"].Position -= 1;
			CreateInvoiceSet();
		}

		private void cmdNavigate2_Click(object sender, System.EventArgs e)
		{
			if (!ds.Tables.Contains("INVOICE")) return;
			BindingContext[ds,"INVOICE"].Position +=1;
			CreateInvoiceSet();
		}

		private void cmdNavigate3_Click(object sender, System.EventArgs e)
		{
			if (!ds.Tables.Contains("INVOICE")) return;
			// Adding Count always passes the end, and the clamp lands on the last row. For
			// example, with 5 rows at position 2, 2 + 5 = 7 becomes 4.
			BindingContext[ds,"INVOICE"].Position += BindingContext[ds,"INVOICE"].Count;
			CreateInvoiceSet();

		}

		/// <summary>
		/// Empties the boxes and hides the grid, then re-enables Find and disables Clear, the
		/// reverse of what CreateCustomerSet sets.
		/// </summary>
		private void cmdClearFields_Click(object sender, System.EventArgs e)
		{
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




		}

		private void cmdClose_Click(object sender, System.EventArgs e)
		{
			base.Dispose();

		}

		

	}
}
