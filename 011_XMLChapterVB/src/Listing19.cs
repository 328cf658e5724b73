/*
 * Page that runs one customer query against SQL Server and shows the result as XML text in a text
 * box. The connection string comes from the ConnStr app setting. A SqlDataAdapter fills a DataSet,
 * and DataSet.GetXml serializes it.
 */
using System;

using System.ComponentModel;

using System.Data;
using System.Data.SqlClient;

using System.Diagnostics;
using System.Runtime.CompilerServices;

using System.Web;

using System.Web.SessionState;
using System.Web.UI;

using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

using System.Configuration;


namespace XMLChapterVB
{
    public class Listing19 : System.Web.UI.Page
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

        public Listing19() : 
                base()
        {
            this.Load += new System.EventHandler(this.Page_Load);
            this.Init += new System.EventHandler(this.Page_Init);
        }

        private void Page_Load(object sender, System.EventArgs e)
        {
			string sConnection = System.Configuration.ConfigurationSettings.AppSettings["ConnStr"];
            // Filters on one fixed customer key, so the table holds at most one row.
            string sSQL = "SELECT * FROM Customers WHERE CustomerID = 'ALFKI'";

            //Uses the System.Data.SqlClient namespace

            SqlConnection conn;
            SqlDataAdapter da;
            DataSet ds;
            conn = new SqlConnection(sConnection);
            da = new SqlDataAdapter(sSQL, conn);
            // The DataSet name becomes the root element of the XML that GetXml produces.
            ds = new DataSet("Customers");
            // Fill opens the closed connection itself and closes it again when done. The table
            // name Customer becomes the element name of each row, giving
            // <Customers><Customer>...</Customer></Customers>.
            da.Fill(ds, "Customer");

            //Set the ColumnMapping property so the data value is 
            // the element value instead of an attribute.
            ds.Tables[0].Columns["CustomerID"].ColumnMapping = System.Data.MappingType.Element;
            txtXml.Text = ds.GetXml();


            //close connection
            conn.Close();
        }
    }
}
