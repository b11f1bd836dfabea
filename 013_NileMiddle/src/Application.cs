using System.Configuration;
using System.Web;

namespace NileUI
{
	/// <summary>
	/// The bookstore web application's class, as far as the middle tier uses it: it holds the
	/// connection string of the bookstore database, read from the application's appSettings.
	/// </summary>
	public class Application : HttpApplication
	{
		public string connectionString = ConfigurationManager.AppSettings["connectionString"];
	}
}
