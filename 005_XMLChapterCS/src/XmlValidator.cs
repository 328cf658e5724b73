using System;
using System.IO;
using System.Xml;
using System.Xml.Schema;
using System.Text;

namespace XMLChapterCS
{
	public struct XmlValidationStatus
	{
		public bool Status;
		public string ErrorMessages;
	} //end struct XmlValidationStatus
	public class XmlValidator
	{
		private bool _valid;
		private bool _logError;
		private string _logFile;
		private string _validationErrors = string.Empty;
		private XmlTextReader xmlReader = null;
		private XmlValidatingReader vReader = null;

		public XmlValidationStatus Validate(object xml, XmlSchemaCollection schemaCol, string[] dtdInfo, bool logError, string logFile)
		{
    
			_logError = logError;
			_logFile =  logFile;
    
			//Initialize the valid property to true.
			_valid = true; 
			_validationErrors = string.Empty;
      
			try
			{
				// Valid input types are StringReader, a URL string, and Streams.
				if (xml is StringReader)
					xmlReader = new XmlTextReader((StringReader)xml);
				else if (xml is string)
					xmlReader = new XmlTextReader((string)xml);
				else if (xml is Stream)
					xmlReader = new XmlTextReader((Stream)xml);
				else 
					throw new ApplicationException("Invalid XML data source passed.");
        
				// If a DTD will be used to validate the XML.
				if(dtdInfo!=null && dtdInfo.Length > 1) 
				{
					// Create the parser context using the base URI, the associated 
					// DTD URI and the public identifier of the DTD.
					XmlParserContext inContext = new XmlParserContext(null, null, dtdInfo[0], "", dtdInfo[1], "", dtdInfo[1], "",  XmlSpace.Default); 
					xmlReader.MoveToContent();
					vReader = new XmlValidatingReader(xmlReader.ReadOuterXml(),XmlNodeType.Element, inContext);
					// Set the validation type to DTD. 
					vReader.ValidationType = ValidationType.DTD; 
					// Read the DTD that the context names.
					vReader.XmlResolver = new XmlUrlResolver();
				} //end if
					// Otherwise a validation against a schema will be done.
				else 
				{
					//Create an XmlValidatingReader and use the XmlReader
					//created previously as its input stream.
					vReader = new XmlValidatingReader(xmlReader);
					//Set the validation type to XSD.
					vReader.ValidationType = ValidationType.Schema;
          
					//Check if an XmlSchemaCollection object was passed in. 
					//Since the XmlSchemaCollection object is optional, 
					//you will not want to attempt to add it to the reader if 
					//it's not there.
					if (schemaCol != null)
						vReader.Schemas.Add(schemaCol);
				} //end else

				//Add the ValidationEventHandler.
				vReader.ValidationEventHandler +=
					new ValidationEventHandler (ValidationCallBack);
      
				//TIP: This is a common technique when working with XML data. It
				//     uses the XmlValidatingReader constructed above to read the
				//     XML data.

				//Since this is an XmlReader-type object, we call Read().
				//With each Read() we check for validation errors.
				//Read() is called repeatedly so that the XML document is 
				//traversed.
				while (vReader.Read()) {}
      
			} //end try
			catch (Exception e) // //Since we are throwing the errors, we may as well catch them.
			{
				_valid = false;
				_validationErrors += e.Message + "\n\n";
			} //end catch
			finally  // //Always release the readers; the DTD's validating reader does not own the text reader.
			{
				if (vReader != null)
					vReader.Close();
				if (xmlReader != null)
					xmlReader.Close();
			} //end finally block
     
			return new XmlValidationStatus()
				{
					Status=_valid,
					ErrorMessages=_validationErrors
				}; //return the struct
		} // end Validate method

		private void ValidationCallBack(object sender, ValidationEventArgs args)
		{
			_valid = false;

			DateTime dateTime= DateTime.Now;

			//File Stream.
			StreamWriter file = null;
      
			try 
			{
				if(_logError) 
				{
					file  = new StreamWriter(_logFile, true, Encoding.ASCII);
					file.WriteLine("Validation error in XML: ");
					file.WriteLine();
					file.WriteLine(args.Message + " " + dateTime.ToString());
					file.WriteLine();
					if(xmlReader.LineNumber > 0)  // If the XmlReader contains line information...             
						file.WriteLine("Line: " + xmlReader.LineNumber + " Position: " + xmlReader.LinePosition);
					file.WriteLine();
					file.Flush();
				} //end if
				else 
				{
					_validationErrors += args.Message + " Line: " + xmlReader.LineNumber + " Column:" + xmlReader.LinePosition + "\n\n";
				} //end else
			} //end try
			catch 
			{ }
			finally 
			{ //Always make sure that the file is released.
				if (file != null)
					file.Close();
			} //end finally.
		} //end method ValidationCallBack
	} //end class XmlValidator
} //end namespace
