using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using XMLChapterVB;
using XMLChapterVB.Configuration;

namespace XMLChapterVB
{
	/// <summary>
	/// Summary description for ConfigFileReaderTest.
	/// </summary>
	public class ConfigFileReaderTest : System.Web.UI.Page
	{
		private System.Web.UI.WebControls.Label _lblOutput;
		private System.Web.UI.WebControls.Button _btnSubmit;
		private object designerPlaceholderDeclaration;

		#region " Web Form Designer Generated Code "

			public ConfigFileReaderTest()
			{
				this.Load += new EventHandler(Page_Load);
				this.Init += new EventHandler(Page_Init);
			}

			//This call is required by the Web Form Designer.
			[System.Diagnostics.DebuggerStepThrough()]
			private void InitializeComponent()
			{
			}

			protected virtual System.Web.UI.WebControls.Button btnSubmit
			{
				get { return _btnSubmit; }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
				set
				{
					if (!(_btnSubmit == null))
					{
						_btnSubmit.Click -= new EventHandler(btnSubmit_Click);
					}
					_btnSubmit = value;
					if (!(_btnSubmit == null))
					{
						_btnSubmit.Click += new EventHandler(btnSubmit_Click);
					}
				}
			}

			protected virtual System.Web.UI.WebControls.Label lblOutput
			{
				get { return _lblOutput; }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
				set
				{
					_lblOutput = value;
				}
			}

			private void Page_Init(System.Object sender, System.EventArgs e)
			{
				//CODEGEN: This method call is required by the Web Form Designer
				//Do not modify it using the code editor.
				InitializeComponent();
			}

		#endregion
		#region " Event Handlers "

		private void Page_Load(System.Object sender, System.EventArgs e)
		{

		}

		private void btnSubmit_Click(System.Object sender, System.EventArgs e)
		{
			ServerConfig config;
			string connString;

			//Serialize the entire XML file into the appropriate class
			//using the ConfigFileReader class.
			config = ConfigFileReader.GetConfig();

			//Given the server that the user is running on, look up the connection string.
			connString = ConfigFileReader.GetConnectionString(Request.Url.Host);

			//Show the connection string without its password.
			System.Data.Common.DbConnectionStringBuilder shown = new System.Data.Common.DbConnectionStringBuilder() { ConnectionString = connString };
			shown.Remove("password");
			shown.Remove("pwd");
			lblOutput.Text = shown.ConnectionString + "<br />";
			lblOutput.Text += "SMTP Server: " + config.SmtpServer.Name + "<br />";
			lblOutput.Text += "Proxy Server: " + config.ProxyServer.Name;
		}

		#endregion
	}
}
