using System;
using System.Web;
using System.Web.Caching;
using System.Xml.XPath;
using System.Xml.Serialization;

namespace XMLChapterVB
{
	public enum ServerType
	{
		Prod,
		Dev
	}

	/// <summary>
	/// The ConfigReader class performs reading and parsing of an XML config document.
	/// </summary>
	public class ConfigReader
	{

		/// <summary>
		/// Default Constructor
		/// </summary>
		public ConfigReader()
		{
		}


		/// <summary>
		/// The GetConfigValue function returns the config value given an XPath as its
		/// parameter.
		/// </summary>
		public static string GetConfigValue(string xpath)
		{

			//Retrieve from the XPathDocument container  
			XPathDocument xpathDoc = GetConfigDocument();

			//Declare the iterator and navigator objects.
			XPathNodeIterator iterator;
			XPathNavigator navigator;

			//Define an instance for the xpathDoc.
			navigator = xpathDoc.CreateNavigator();

			//Move to the root node.
			navigator.MoveToRoot();

			//Move to the first child node, in this case the ServerConfig element.
			navigator.MoveToFirstChild();

			//Select the specific XPath statement using the Select method.
			iterator = navigator.Select(xpath);

			//For robust code, this should be capped with an If statement to ensure
			//that the iterator object is not NULL.
			//Move to the first node; a query that matches no node gives null.
			if (iterator != null && iterator.MoveNext())
			{
				return iterator.Current.Value;
			}
			else
			{
				return null;
			}
		}

		/// <summary>
		/// The GetConnectionString method performs the lookup given the name of the
		/// server that the ASP.NET application is running on.
		/// </summary>
		public static string GetConnectionString(string server)
		{
			// Pass in the enumeration ServerType to the GetConfigValue 
			// xpath query and return the connection
			return GetConfigValue("SqlServer/" + ConfigReader.GetServerType(server).ToString() + "/@ConnString");

		}

		/// <summary>
		/// Returns the ServerType enumeration which contains of either Prod or Dev
		/// based on the server parameter.
		/// </summary>
		public static ServerType GetServerType(string server)
		{
			string txt = server.ToLower();

			//Retrieve the XPathDocument from cache or load as necessary.
			XPathDocument xpathDoc = GetConfigDocument();

			//Declare the iterator and navigator objects.
			XPathNodeIterator iterator;
			XPathNavigator navigator;

			//Define an instance for the xpathDoc.
			navigator = xpathDoc.CreateNavigator();

			//Move to the root node.
			navigator.MoveToRoot();

			//Move to the first child node, in this case the ServerConfig element.
			navigator.MoveToFirstChild();

			//Select all the server nodes
			string xquery = "//Servers/Server";

			iterator = navigator.Select(xquery);

			while (iterator.MoveNext())
			{
				if (iterator.Current.Value.ToLower() == txt) 
				{
					iterator.Current.MoveToParent();
					iterator.Current.MoveToParent();
					return (ServerType) Enum.Parse(typeof(ServerType), iterator.Current.Name, true);
				}
			}

			//Otherwise return the Dev value.
			return ServerType.Dev;
		}

		/// <summary>
		/// The GetConfigDocument function returns an XPathDocument  which contains
		/// the ServerConfig.xml file.  The function begins by checking to see if either the
		/// XML file has already been loaded into the Cache or not, if it not, it will
		/// perform a new lookup or return the document from cache.
		/// </summary>
		private static XPathDocument GetConfigDocument()
		{
			//Return with a valid document
			XPathDocument retDoc;

			//Get a reference to the current Context for the application.
			HttpContext ctx = HttpContext.Current;

			//See if the config doc has been previously cached
			if (ctx.Cache.Get("ServerConfig")==null)
			{
				try
				{
					// Obtain a physical path based on the virtual path 
					// retrieved in the AppSettings element of the config file.
					string xmlPath = ctx.Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings["ServerConfig"]);
						
					// Create the config document which holds the server config info.
					XPathDocument xpathDoc = new XPathDocument (xmlPath);

					// to make cache dependency work, you must specify a key file
					CacheDependency cacheDependency = new CacheDependency (new string[]{xmlPath});

					// Cache the ServerConfig xpath document
					ctx.Cache.Insert ("ServerConfig", xpathDoc, cacheDependency);

					//Set the return value
					retDoc = xpathDoc;
				}
				catch (Exception e)
				{
					// if something goes wrong, say so; callers read the document without a check
					throw new ApplicationException("Unable to find config file.", e);
				}

			}
			else
			{
				//Get the value from cache if it already exists
				retDoc = (XPathDocument) ctx.Cache.Get("ServerConfig");
			}

			return retDoc;
		}


	}
}
