/*
 * Page that walks a small in-memory customers document with an XmlTextReader and lists the
 * attributes of each customer element in a label.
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
    public class Listing4 : System.Web.UI.Page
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


        public Listing4() : 
                base()
        {
            this.Load += new System.EventHandler(this.Page_Load);
            this.Init += new System.EventHandler(this.Page_Init);
        }

        private void Page_Load(object sender, System.EventArgs e)
        {
            // With this input, the label ends up as "id = 2<br />name = John Doe<br />".
            string sXml = "<customers><customer id=\"2\" name=\"John Doe\" /></customers>";
            System.Xml.XmlTextReader xReader;
            xReader = new System.Xml.XmlTextReader(new System.IO.StringReader(sXml));

            //Loop thru each <customer> element
            while (xReader.Read())
            {

                // Checking NodeType as well as Name keeps an end tag named customer from being
                // handled. A self-closing element like this one yields only the start node.
                if ((xReader.Name == "customer") & (xReader.NodeType == System.Xml.XmlNodeType.Element))
                {

                    //Iterate thru each attribute in <customer> element
                    while (xReader.MoveToNextAttribute())
                    {
                        // MoveToNextAttribute steps through the element's attributes in document
                        // order and returns false after the last one, which ends the loop. The
                        // next Read then moves on past the element.
                        lblOutput.Text = lblOutput.Text + xReader.Name + " = " + xReader.Value + "<br />";
                    }
                }
            }

            xReader.Close();
        }
    }
}
