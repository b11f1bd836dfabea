using System.Diagnostics;

namespace NileMiddle
{
	/// <summary>
	/// This class is a quick proxy to allow for logging to Windows event viewer.
	/// </summary>
	public class NileLog
	{
		/// <summary>
		/// Allows a quick log to Windows.
		/// </summary>
		/// <param name="msg"></param>
		public static void Log(string msg)
		{
            using (EventLog nileLog = new EventLog())
            {
                nileLog.Source = "nile";
                nileLog.WriteEntry(msg, EventLogEntryType.Information);
            }
		}

		public static void LogDataSet(string msg, System.Data.DataSet ds)
		{
            NileLog.Log("Begin: " + msg + "-DataSet");
			foreach(System.Data.DataTable tbl in ds.Tables)
			{
				foreach(System.Data.DataRow row in tbl.Rows)
				{
					foreach(object o in row.ItemArray)
					{
						NileLog.Log(o.ToString());
					}
				}
			}
            NileLog.Log("End: " + msg + "-DataSet");
		}
	}
}
