/*
 * Defines the object graph that XmlSerializer maps to and from a server settings document: a root
 * ServerConfig element holding ProxyServer, SmtpServer and SqlServer child elements, with Prod and
 * Dev sections under SqlServer. Every scalar value here is a string read from an XML attribute, so
 * numbers such as Port are neither parsed nor range-checked.
 */
using System.Web;

using System.Web.SessionState;
using System.Web.UI;

using System.Web.UI.HtmlControls;

using System.Web.UI.WebControls;
using System.Xml;

using System.Xml.Schema;


using System.Xml.XPath;

using System.Xml.Xsl;




namespace XMLChapterVB.Configuration
{
    /// <summary>
    /// Empty Namespace keeps the root element unqualified, and IsNullable=false means a null root
    /// is never written as an xsi:nil element.
    /// </summary>
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class ServerConfig
    {
        public ServerConfigProxyServer ProxyServer;
        public ServerConfigSmtpServer SmtpServer;
        public ServerConfigSqlServer SqlServer;
    }
    
    public class ServerConfigProxyServer
    {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Port;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string UserName;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Password;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Domain;
    }
    
    public class ServerConfigSqlServerDev
    {
        
        /// <summary>
        /// Maps to a Servers wrapper element holding one Server child per array entry, and null
        /// entries are skipped rather than written as nil.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("Server", IsNullable=false)]
        public string[] Servers;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ConnString;
    }
    
    public class ServerConfigSqlServerProd
    {

        [System.Xml.Serialization.XmlArrayItemAttribute("Server", IsNullable=false)]
        public string[] Servers;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ConnString;
    }
    
    public class ServerConfigSqlServer
    {
        public ServerConfigSqlServerProd Prod;
        public ServerConfigSqlServerDev Dev;
    }
    
    public class ServerConfigSmtpServer
    {
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Name;
    }
}
