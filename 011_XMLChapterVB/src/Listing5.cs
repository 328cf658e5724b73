/*
 * Page that checks whether an XML document served over HTTP can be fetched and parsed using
 * Windows credentials from configuration. A NetworkCredential built from the UID, Password and
 * Domain app settings is attached to an XmlUrlResolver, and the reader is given that resolver.
 * Reading to the end either reports success or shows the exception message.
 */
using System;

using System.ComponentModel;

using System.Diagnostics;
using System.Runtime.CompilerServices;


using System.Web;

using System.Web.SessionState;
using System.Web.UI;

using System.Web.UI.HtmlControls;

using System.Web.UI.WebControls;
using System.Xml;

using System.Configuration;

using System.Net;

namespace XMLChapterVB
{
    public class Listing5 : System.Web.UI.Page
    {
        #region  Web Form Designer generated code 

        private object designerPlaceholderDeclaration;

        private System.Web.UI.WebControls.Label _lblOutput;
        protected virtual System.Web.UI.WebControls.Label lblOutput
        {
            get
            {
                return this._lblOutput;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._lblOutput = value;
            }
        }
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        private void InitializeComponent()
        {
        }

        private void Page_Init(object sender, System.EventArgs e)
        {
            //Required for Web Form Designer support
            this.InitializeComponent();
        }



    


        #endregion


        public Listing5() : 
                base()
        {
            this.Load += new System.EventHandler(this.Page_Load);
            this.Init += new System.EventHandler(this.Page_Init);
        }

        private void Page_Load(object sender, System.EventArgs e)
        {
            string sDoc = "http://localhost/XMLChapterVB/Listing1.xml";
            XmlTextReader xReader = null;
            string sDomain, sPassword, sUserName;
            sUserName = System.Configuration.ConfigurationSettings.AppSettings["UID"];
            sPassword = System.Configuration.ConfigurationSettings.AppSettings["Password"];
            sDomain = System.Configuration.ConfigurationSettings.AppSettings["Domain"];

            // Arguments are user name, password and domain in that order. Any missing setting
            // comes back from AppSettings as null.
            NetworkCredential myNetworkCredential = new NetworkCredential(sUserName, sPassword, sDomain);
            XmlUrlResolver myResolver = new XmlUrlResolver();
            myResolver.Credentials = myNetworkCredential;

            try
            {
                xReader = new XmlTextReader(sDoc);
                // The reader opens its URL on the first Read, so the resolver set here supplies
                // the credentials for fetching the document itself as well as anything it
                // references.
                xReader.XmlResolver = myResolver;

                // No nodes are kept. Reading to the end only proves the document could be fetched
                // and is well-formed, and any failure lands in the catch.
                while (xReader.Read()) { }
                lblOutput.Text ="Parsed secured document.";
            }
            catch (Exception ex)
            {
                lblOutput.Text = "Did NOT parse secured document: " + ex.Message;
            }
            finally
            {
                // Closes the reader only if its constructor ran.
                if(xReader !=null)
                    xReader.Close();
            }
        }
    }
}
