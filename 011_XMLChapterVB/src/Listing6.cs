/*
 * Page that renders a form on a GET by transforming an XML document with an XSLT stylesheet, and
 * echoes the submitted fields on a POST. The transform output is buffered in a StringWriter and
 * written straight to the response. OutputValues lists each posted key and value.
 */
using System;

using System.ComponentModel;

using System.Diagnostics;

using System.IO;



using System.Web;

using System.Web.SessionState;
using System.Web.UI;

using System.Web.UI.HtmlControls;

using System.Web.UI.WebControls;
using System.Xml;

using System.Xml.Xsl;


using System.Xml.XPath;

namespace XMLChapterVB
{
    public class Listing6 : System.Web.UI.Page
    {
        #region  Web Form Designer generated code 

        private object designerPlaceholderDeclaration;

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


        public Listing6() : 
                base()
        {
            this.Load += new System.EventHandler(this.Page_Load);
            this.Init += new System.EventHandler(this.Page_Init);
        }

        private void Page_Load(object sender, System.EventArgs e)
        {
            // Any request type other than POST, such as GET or HEAD, gets the rendered form.
            if (Request.RequestType != "POST")
            {
                XmlUrlResolver xResolver;

                StringWriter sw = new StringWriter();

                XslTransform myTransform;
                System.Xml.XPath.XPathDocument ixpXMLData = new System.Xml.XPath.XPathDocument(Server.MapPath("XML/Form.xml"));

                System.Xml.XPath.XPathDocument ixpXSLData = new System.Xml.XPath.XPathDocument(Server.MapPath("XSLT/Form.xslt"));

                myTransform = new System.Xml.Xsl.XslTransform();

                xResolver= new XmlUrlResolver();

                // The assembly's evidence sets the permissions the stylesheet runs with, and the
                // resolver lets it load imported or included files.
                myTransform.Load(ixpXSLData, xResolver, this.GetType().Assembly.Evidence);

                myTransform.Transform(ixpXMLData, null, sw, xResolver);

                Response.Write(sw.ToString());

                sw.Close();

            }
            else
            {
                OutputValues();
            }
        }

        private void OutputValues()
        {
            foreach (string sKey in Request.Form.Keys)
            {
                // Both names and values are HTML-encoded, so posted markup is shown as text rather
                // than rendered.
                Response.Write(Server.HtmlEncode(sKey) + "=" + Server.HtmlEncode(Request.Form[sKey]) + "<br />");
            }
        }
    }
}
