/*
 * Page that validates the XML file beside it against one XSD on every load and reports the result
 * in a single label. A schema collection is built with that schema under an empty target namespace
 * and passed to XmlValidator. The returned status then decides between a success message and the
 * collected error text.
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

using System.Xml.Schema;


namespace XMLChapterVB
{
    public class Listing18 : System.Web.UI.Page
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

        public Listing18() : 
                base()
        {
            this.Load += new System.EventHandler(this.Page_Load);
            this.Init += new System.EventHandler(this.Page_Init);
        }

        private void Page_Load(object sender, System.EventArgs e)
        {
            string logFile = Server.MapPath("Log.txt");

            string sXML = Server.MapPath("Listing18.xml");
            //Create a schema collection we only want one schema to validate, however we could
            //add as many as we like
            XmlSchemaCollection schemaCol;
            XmlValidationStatus vs;
            XmlValidator myValidator;

            // The collection can hold many schemas, but only the one registered for the
            // no-namespace document element is added here.
            schemaCol = new System.Xml.Schema.XmlSchemaCollection();
            //Need the document element target namespace, which is nothing or empty
            schemaCol.Add(string.Empty, Server.MapPath("Listing18.xsd"));

            myValidator = new XmlValidator();

            // A null DTD array sends Validate down its schema branch. Because logging is off,
            // errors collect in ErrorMessages instead of being appended to Log.txt, so the log
            // path is passed but not written.
            vs = myValidator.Validate(sXML, schemaCol, null, false, logFile);
            if (vs.Status)
                lblOutput.Text = "<b>Validation was SUCCESSFUL!</b>";
            else
            {
                // The failure heading is assigned first and the messages are appended after it, so
                // the label shows the heading followed by every error.
                lblOutput.Text = "<b>Validation failed!</b><p />";
                lblOutput.Text += vs.ErrorMessages;
            }
        }
    }
}
