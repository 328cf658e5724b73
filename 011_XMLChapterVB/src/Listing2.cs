/*
 * Page that streams the news feed named by the NewsFeed app setting through an XmlTextReader and
 * builds an HTML bulleted list linking to the headlines that mention XML. Markup is written with
 * an XmlTextWriter into a StringWriter, and the finished list is placed in the lblNews label. Any
 * exception replaces the label text with the exception message.
 */
using System;

using System.ComponentModel;

using System.Diagnostics;
using System.Runtime.CompilerServices;

using System.IO;

using System.Web;


using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;

using System.Web.UI.WebControls;
using System.Xml;




namespace XMLChapterVB
{
    public class Listing2 : System.Web.UI.Page
    {
        #region  Web Form Designer generated code 

        private object designerPlaceholderDeclaration;

        private System.Web.UI.WebControls.Label _lblNews;
        protected virtual System.Web.UI.WebControls.Label lblNews
        {
            get
            {
                return this._lblNews;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._lblNews = value;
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

        public Listing2() : 
                base()
        {
            this.Load += new System.EventHandler(this.Page_Load);
            this.Init += new System.EventHandler(this.Page_Init);
        }

        private void Page_Load(object sender, System.EventArgs e)
        {
            //First let's use the XmlTextReader to view the files
            XmlTextReader xtr;
            string sNewsURL = System.Configuration.ConfigurationSettings.AppSettings["NewsFeed"];
            StringWriter sOut = new StringWriter();
            // Writing through XmlTextWriter escapes headline text and URLs, so characters such as
            // & or < in the feed come out as entities.
            XmlTextWriter tw = new XmlTextWriter(sOut);
            tw.Formatting = System.Xml.Formatting.Indented;
            //document will be ugly unless we use the Formatted


            xtr = null;
            try
            {
                tw.WriteStartElement("ul");

                xtr = new XmlTextReader(sNewsURL);
                // With no resolver, the reader does not fetch any external DTDs or entities the
                // feed refers to.
                xtr.XmlResolver = null;

                // Holds the most recently read url element, and each matching headline links to
                // whatever url came before it. The feed must therefore list an article's url ahead
                // of its headline_text, or the link points at the previous article.
                string url = null;

                Trace.Warn("Start Render");
                while (xtr.Read())
                {
                    if (xtr.NodeType == System.Xml.XmlNodeType.Element)
                    {
                        string elementName = xtr.Name;
                        switch (elementName)
                        {
                            case "url":
                                url = xtr.ReadString();
                                break;
                            case "headline_text":
                                string text = xtr.ReadString();
                                // Lowercasing first makes the test case-insensitive: "New XML
                                // Tools" and "xml tips" both match, while "HTML news" does not.
                                if (text.ToLower().IndexOf("xml") != -1)
                                {
                                    tw.WriteStartElement("li");
                                    tw.WriteStartElement("a");
                                    tw.WriteAttributeString("href", url);
                                    tw.WriteAttributeString("target", "_blank");
                                    tw.WriteString(text);
                                    tw.WriteEndElement();
                                    tw.WriteEndElement();
                                }
                                break;
                        }
                    }
                }
                // Closes the ul opened before the loop. This is reached only when the whole feed
                // reads without error, since a read failure jumps to the catch.
                tw.WriteEndElement();
                lblNews.Text = sOut.ToString();
            }
            catch (Exception oE)
            {
                lblNews.Text = oE.Message;
            }
            finally
            {
                xtr.Close();
                tw.Close();
            }
        }
    }
}
