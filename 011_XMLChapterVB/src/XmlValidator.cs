using System;


using System.Text;

using System.Xml;

using System.Xml.Schema;
using System.IO;





namespace XMLChapterVB
{
    public class XmlValidator
    {
        private bool _valid;
        private bool _logError;
        private string _logFile;
        private string _validationErrors;
        private XmlTextReader xmlReader;
        private XmlValidatingReader vReader;


        public XmlValidator()
        {
            xmlReader = null;
            vReader = null;
            this._validationErrors = "";

        }

        private void ValidationCallBack(object sender, ValidationEventArgs args)
        {
            StreamWriter sw=null;
            this._valid=false;
            DateTime dt = DateTime.Now;

            try
            {
                if (_logError)
                {
                    sw = new StreamWriter(_logFile, true, System.Text.Encoding.ASCII);

                    sw.WriteLine("Validation error in XML: ");

                    sw.WriteLine();

                    sw.WriteLine(args.Message+" "+dt.ToString());
                    sw.WriteLine();

                    if(xmlReader.LineNumber >0)
                        sw.WriteLine("Line: " + xmlReader.LineNumber +
                            " Position: " + xmlReader.LinePosition);
                    sw.WriteLine();
                    sw.Flush();
                }
                else
                {
                    this._validationErrors += args.Message + 
                        " Line: " + xmlReader.LineNumber + " Column:" + xmlReader.LinePosition + "\n" + "\n";
                }
            }
            catch {}
            finally
            {
                if (sw != null)
                    sw.Close();
            }
        }

        public XmlValidationStatus Validate(object xml, XmlSchemaCollection schemaCol, string[] dtdInfo, bool logError,
            string logFile)
        {
            this._logError = logError;
            this._logFile = logFile;

            //assume that the document is valid, our call back function will make _valid false
            //if errors are returned by the .NET XML parser
            this._valid = true;
            this._validationErrors = "";
            try
            {
                //if the XML is in a string reader, read it through an XML text reader
                if (xml is System.IO.StringReader)
                    xmlReader = new XmlTextReader((System.IO.StringReader)xml);

                //if the XML is in a file, only pass in the file name
                else if (xml is System.String)
                    xmlReader = new XmlTextReader((string)xml);

                //if the XML is in a stream
                else if (xml is System.IO.Stream)
                    xmlReader = new XmlTextReader((System.IO.Stream)xml);
                else
                {
                    throw (new ApplicationException("Invalid XML data source passed."));
                }

                if (dtdInfo != null && dtdInfo.Length > 1)
                {
                    //create the context
                    System.Xml.XmlParserContext pc = new System.Xml.XmlParserContext(null, null, dtdInfo[0],
                         "", dtdInfo[1], "", dtdInfo[1], "", System.Xml.XmlSpace.Default);
                    xmlReader.MoveToContent();
                    //create a reader with the text and context

                    vReader = new XmlValidatingReader(xmlReader.ReadOuterXml(), System.Xml.XmlNodeType.Element, pc);
                    vReader.ValidationType = System.Xml.ValidationType.DTD;
                    //read the DTD that the context names
                    vReader.XmlResolver = new System.Xml.XmlUrlResolver();
                }
                else
                {
                    //read the XML with a validating reader
                    vReader = new XmlValidatingReader(xmlReader);
                    vReader.ValidationType = System.Xml.ValidationType.Auto;

                    if (schemaCol != null)
                        vReader.Schemas.Add(schemaCol);
                }

                
                // call the Validate event callback handling function
                vReader.ValidationEventHandler += new System.Xml.Schema.ValidationEventHandler(this.ValidationCallBack);

                // Read the XML
                while (vReader.Read()) { }
				
            }

            catch (Exception oE)
            {
                this._valid=false;
                this._validationErrors += oE.Message + "\n" + "\n";
            }
            finally
            {
                //close the readers; the DTD's validating reader does not own the text reader
                if(vReader != null)
                    vReader.Close();
                if(xmlReader != null)
                    xmlReader.Close();
            }

			// return a new XmlStatus object containing the validation results
            return new XmlValidationStatus(){Status=_valid, ErrorMessages=_validationErrors};

        }
    }

}
