/*
 * Page that loads one customer and that customer's orders in a single batch and shows them as
 * nested XML. Both SELECTs fill separate tables of one DataSet, and the tables are then renamed. A
 * relation on CustomerID links them, so GetXml writes each order inside its customer.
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
    public class Listing20 : System.Web.UI.Page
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

        public Listing20() : 
                base()
        {
            this.Load += new System.EventHandler(this.Page_Load);
            this.Init += new System.EventHandler(this.Page_Init);
        }

        

        private void Page_Load(object sender, System.EventArgs e)
        {
            //Uses the System.Data.SqlClient namespace
            SqlConnection conn;
            string sConnection = System.Configuration.ConfigurationSettings.AppSettings["ConnStr"];
           
            string sSQL = "SELECT * FROM Customers WHERE CustomerID = 'ALFKI';";
            SqlDataAdapter da;
            DataSet ds;
            DataColumn dcParent, dcChild;
            DataRelation drCustomerOrders;

            // The semicolon between the statements lets one command return two result sets, which
            // Fill puts into two tables in that order.
            sSQL = sSQL + "SELECT * FROM Orders WHERE CustomerID = 'ALFKI'";

            conn = new SqlConnection(sConnection);
            da = new SqlDataAdapter(sSQL, conn);
            ds = new DataSet("CustomersOrders");
            da.Fill(ds);

            // Fill names the tables Table and Table1, and these names become the row element names
            // in the XML, so they are replaced here.
            ds.Tables[0].TableName = "Customer";
            ds.Tables[1].TableName = "Order";

            dcParent = ds.Tables[0].Columns["CustomerID"];
            dcParent.ColumnMapping = System.Data.MappingType.Element;

            dcChild = ds.Tables[1].Columns["CustomerID"];
            drCustomerOrders = new DataRelation("CustOrders", dcParent, dcChild);
            // Nested places each Order element inside its parent Customer element instead of
            // listing all orders after the customers. Every order matches the parent row because
            // both queries filter on the same CustomerID.
            drCustomerOrders.Nested = true;

            ds.Relations.Add(drCustomerOrders);

            txtXml.Text = ds.GetXml();


            //close connection
            conn.Close();
        }
    }
}
