/*
 * Page that loads the news feed from the NewsFeed app setting into a DataSet and binds the
 * headlines that mention XML to a DataList. ReadXml builds tables from the feed, and a DataView
 * over the first table filters its rows. The list is bound to that view, and any failure shows its
 * message in lblError instead.
 */
using System;

using System.ComponentModel;

using System.Data;
using System.Diagnostics;
using System.Runtime.CompilerServices;


using System.Web;

using System.Web.SessionState;
using System.Web.UI;

using System.Web.UI.HtmlControls;

using System.Web.UI.WebControls;

namespace XMLChapterVB
{
    public class Listing3 : System.Web.UI.Page
    {
        #region  Web Form Designer generated code 

        private object designerPlaceholderDeclaration;

        private System.Web.UI.WebControls.DataList _dlNews;
        protected virtual System.Web.UI.WebControls.DataList dlNews
        {
            get
            {
                return this._dlNews;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._dlNews = value;
            }
        }

        private System.Web.UI.WebControls.Label _lblError;
        protected virtual System.Web.UI.WebControls.Label lblError
        {
            get
            {
                return this._lblError;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._lblError = value;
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
        public Listing3() : 
                base()
        {
            this.Init += new System.EventHandler(this.Page_Init);
            this.Load += new System.EventHandler(this.Page_Load);
        }

        private void Page_Load(object sender, System.EventArgs e)
        {
            string sNewsURL = System.Configuration.ConfigurationSettings.AppSettings["NewsFeed"];
            DataSet ds;

            ds = new DataSet();
            try
            {
                //Create a DataSet and load the moreovernews document
                ds.ReadXml(sNewsURL);

                // Relies on the first table built from the feed having a headline_text column,
                // otherwise setting the filter throws and the catch reports it. LIKE with % on
                // both sides matches the term anywhere. DataTable comparisons are case-insensitive
                // by default, so "XML" and "xml" both pass.
                System.Data.DataView dv = ds.Tables[0].DefaultView;
                //apply a filter to return only rows containing the term XML
                dv.RowFilter = "headline_text LIKE '%xml%'";

                //bind to the data set
                dlNews.DataSource = dv;
                // Binding to the view, not the table, means only the rows that passed the filter
                // become list items.
                dlNews.DataBind();

            }
            catch (Exception oE)
            {
                lblError.Text = oE.Message;
            }
        }
    }
}
