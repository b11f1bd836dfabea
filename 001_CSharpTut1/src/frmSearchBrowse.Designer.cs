using Gupta.SQLBase.Data ;
using System.Data ;

namespace CSharp_Tut1
{
	// The half of frmSearch that declares its controls and data objects.
	public partial class frmSearch
	{
		private System.ComponentModel.IContainer components;
		private SQLBaseConnection conn;
		private SQLBaseDataAdapter adapter;
		private DataSet ds;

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
		internal System.Windows.Forms.Button cmdClose;
		internal System.Windows.Forms.Button cmdClearFields;
		internal System.Windows.Forms.Button cmdFind;
		internal System.Windows.Forms.GroupBox GroupBox1;
	}
}
