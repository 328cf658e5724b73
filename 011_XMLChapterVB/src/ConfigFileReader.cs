using System;
using System.Xml;
using System.Xml.Serialization;
using System.Web;
using System.Web.Caching;
using XMLChapterVB.Configuration;

namespace XMLChapterVB
{
	/// <summary>
	/// ConfigFileReader class is responsible for reading the ServerConfig.xml file and
	/// transforming the XML into a strongly typed fashion.  Refer to chapter 6 for more
	/// information regarding strongly typed XML using the XmlSerializer class.
	/// </summary>
	public class ConfigFileReader
	{
		///<summary>
		/// Class constructor
		///</summary>
		public ConfigFileReader()
		{
		}

		/// <summary>
		/// This function performs the lookup and returns the connection string back
		/// to the client based on the server input parameter.  Also, within ASP.NET
		/// it may be desirable to retrieve the server name and perform the lookup on 
		/// that value
		/// </summary>
		public static string GetConnectionString(string server)
		{
			ServerConfig config = GetConfig();

			//Sort the array prior to the binary search
			Array.Sort(config.SqlServer.Dev.Servers);

			//Perform the lookup based on the parameter.  If the server exists in this
			//section, return the corresponding connection string.
			if (Array.BinarySearch(config.SqlServer.Dev.Servers, server) > -1)
				return (config.SqlServer.Dev.ConnString);

			//Sort the array prior to the binary search
			Array.Sort(config.SqlServer.Prod.Servers);

			//Perform the lookup based on the parameter.  If the server exists in this
			//section, return the corresponding connection string.
			if (Array.BinarySearch(config.SqlServer.Prod.Servers, server) > -1)
				return (config.SqlServer.Prod.ConnString);

			//Otherwise return a null value since the connection string does not exist.
			return null;
		}

		/// <summary>
		/// This function will first check the Cache object to see if the XML has been loaded
		/// into the Cache.  If it is not found, it will then load the XML document from disk.
		/// The entire ServerConfig XML file is then serialized into strongly typed classes
		/// using the XmlSerializer object.
		/// </summary>
		public static ServerConfig GetConfig()
		{

			//Get a reference to the current Context for the application.
			HttpContext ctx = HttpContext.Current;

			//See if the config doc has been previously cached
			if (ctx.Cache.Get("ServerConfigFile")==null)
			{
				XmlTextReader xmlReader = null;

				try
				{
					// Obtain a physical path based on the virtual path 
					// retrieved in the AppSettings element of the config file.
					string xmlPath = ctx.Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings["ServerConfig"]);

					//Read the server config document.
					xmlReader = new XmlTextReader (xmlPath);
					xmlReader.XmlResolver = null;

					// Serialize the entire ServerConfig.xml file into typed classes.
					XmlSerializer ser = new XmlSerializer(typeof(ServerConfig));

					// Deserialize the xml using the XmlTextReader 
					ServerConfig config = (ServerConfig) ser.Deserialize(xmlReader);

					// to make cache dependency work, you must specify a key file
					CacheDependency cacheDependency = new CacheDependency (new string[]{xmlPath});

					// Cache the deserialized ServerConfig under a key of its own (ConfigReader caches the XPathDocument)
					ctx.Cache.Insert ("ServerConfigFile", config, cacheDependency);

					return config;
				}
				catch (Exception)
				{
					throw new ApplicationException("Unable to find config file.");
				}
				finally
				{
					if (xmlReader != null)
						xmlReader.Close();
				}
			}

			//Return the value found in the Cache object.
			return (ServerConfig) ctx.Cache.Get("ServerConfigFile");
	
		}
			
	}
}
