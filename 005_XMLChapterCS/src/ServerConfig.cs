/*
 * Maps a server configuration XML document for XmlSerializer: a root element holding proxy, SMTP
 * and SQL server sections, with Prod and Dev SQL variants that each carry a server list and a
 * connection-string attribute.
 */
using System.Xml.Serialization;

namespace XMLChapterCS
{
	public enum ServerType
	{
		Prod, Dev
	}
}

namespace XMLChapterCS.Configuration
{
	[XmlRoot(Namespace="", IsNullable=false)]
	public class ServerConfig
	{		
		public ServerConfigProxyServer ProxyServer;

		public ServerConfigSmtpServer SmtpServer;

		public ServerConfigSqlServer SqlServer;

	}
	public class ServerConfigProxyServer
	{
		[XmlAttribute()]
		public string Name;
		/// <summary>
		/// Port is a string, so deserializing does not check that it is numeric.
		/// </summary>
		[XmlAttribute()]
		public string Port;
		[XmlAttribute()]
		public string UserName;
		[XmlAttribute()]
		public string Password;
		[XmlAttribute()]
		public string Domain;
	} //end class ServerConfigProxyServer
	public class ServerConfigSqlServerDev
	{
		/// <summary>
		/// Serializes as a Servers element that wraps one Server child element per array entry.
		/// </summary>
		[XmlArrayItem("Server",IsNullable=false)]
		public string[] Servers;
		[XmlAttribute]
		public string ConnString;
	} //end class ServerConfigSqlServerDev
	public class ServerConfigSqlServerProd
	{
		[XmlArrayItem("Server",IsNullable=false)]
		public string[] Servers;
		[XmlAttribute]
		public string ConnString;
	} //end class ServerConfigSqlServerProd
	public class ServerConfigSqlServer
	{
		public ServerConfigSqlServerProd Prod;
		public ServerConfigSqlServerDev Dev;
	}  //end class ServerConfigSqlServer
	public class ServerConfigSmtpServer 
	{
		[XmlAttribute()]
		public string Name;
	} //end class ServerConfigSmtpServer
} //end namespace
