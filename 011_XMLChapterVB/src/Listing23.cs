/*
 * Page that reads Listing23.xml into a CDataSet and shows two XML renderings of the same data in
 * two text boxes. The first box uses the plain GetXml call. The second passes the names of two
 * tables to the GetXml overload that takes a string array, so the two outputs can be compared side
 * by side.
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
using System.Xml.Serialization;

using System.Xml.XPath;





namespace XMLChapterVB
{
    public class Listing23 : System.Web.UI.Page
    {
        private System.Web.UI.WebControls.TextBox _txtXml;
        protected virtual System.Web.UI.WebControls.TextBox txtXml
        {
            get
            {
                return this._txtXml;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._txtXml = value;
            }
        }

        private System.Web.UI.WebControls.TextBox _txtCdataXml;
        protected virtual System.Web.UI.WebControls.TextBox txtCdataXml
        {
            get
            {
                return this._txtCdataXml;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._txtCdataXml = value;
            }
        }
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
        public Listing23() : 
                base()
        {
            // Both handlers are attached in the constructor so they run on every request, and Init
            // still fires before Load whatever the attachment order.
            this.Init += new System.EventHandler(this.Page_Init);
            this.Load += new System.EventHandler(this.Page_Load);
        }

        private void Page_Load(object sender, System.EventArgs e)
        {

            // Names of the two tables given to the second GetXml call.
            string[] cdataTables = { "headElement", "bodyElement" };
            CDataSet ds;

            ds = new CDataSet();

            // Server.MapPath turns the file name into a physical path in the application folder.
            ds.ReadXml(Server.MapPath("Listing23.xml"));

            // On the page display xml file, two XmlTextBoxes
            txtXml.Text = ds.GetXml();
            txtCdataXml.Text = ds.GetXml(cdataTables);
        }
    }
}
