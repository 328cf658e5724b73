/*
 * Rewrites the DataSet's own XML through a reader into an indented writer, element by element, and
 * emits the text of each element whose name is in the given list as a CDATA section instead of
 * escaped text. GetXml(string[]) is the entry point to this.
 */
using System;
using System.Data;
using System.IO;
using System.Xml;
using System.Xml.Xsl;

namespace XMLChapterVB
{
	/// <summary>
	/// DataSet that writes the chosen elements as CDATA sections.
	/// </summary>
	public class CDataSet : DataSet
	{
		public CDataSet()
			: base()
		{
		}
	
		public string GetXml(string[] cdataSections)
		{
			return InsertCDATASections(cdataSections);
		}
	
		private string InsertCDATASections(string[] cdataSections)
		{
			XmlValidatingReader src = null; 
			StringWriter stringWriter ; 
			XmlTextWriter xtw = null;
			stringWriter = null;
			// The binary search below needs a sorted array. Note that this sorts the caller's
			// array in place.
			Array.Sort(cdataSections);

			try
			{
				src= new XmlValidatingReader(GetXml(), XmlNodeType.Document, null); 
				stringWriter = new StringWriter();
				xtw= new XmlTextWriter(stringWriter); 
				xtw.Formatting = Formatting.Indented;
				src.ValidationType = ValidationType.None;
				src.EntityHandling = EntityHandling.ExpandEntities;
			
				string tableName=String.Empty;
				while (src.Read())
				{
					switch (src.NodeType) 
					{
						case XmlNodeType.Element: 
							// Text is matched against the name of the latest start element, not
							// the enclosing one. So in "<a><b/>x</a>", x is judged by "b".
							tableName = src.Name;
							xtw.WriteStartElement(tableName);
							xtw.WriteAttributes(src, false); 
							if (src.IsEmptyElement)
								xtw.WriteEndElement();
							break; 
						case XmlNodeType.Text:
							if (Array.BinarySearch(cdataSections, tableName ) < 0)
								xtw.WriteString(src.Value);
							else xtw.WriteCData(src.Value); 
							break;	
						case XmlNodeType.EndElement: 
							xtw.WriteEndElement(); 
							break; 
					}
				}
			}
			catch(Exception e)
			{
				return e.Message;
			} 
			finally
			{
				src.Close();
				xtw.Close();
			}
			return stringWriter.ToString();
		}
	}
}
