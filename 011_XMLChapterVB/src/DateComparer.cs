using System;
using System.Collections;

namespace XMLChapterVB
{
	/// <summary>
	/// Summary description for DateComparer.
	/// </summary>
	public class DateComparer : System.Collections.IComparer
	{
		public DateComparer()
		{
		}

		public int Compare (System.Object date1, System.Object date2)
		{
				// Convert the arguments passed into this class into date objects; the feed's dates
				// are month first, whatever the server's culture.
				DateTime strDate1, strDate2;
				strDate1 = Convert.ToDateTime(date1, System.Globalization.CultureInfo.InvariantCulture);
				strDate2 = Convert.ToDateTime(date2, System.Globalization.CultureInfo.InvariantCulture);

				// Compare the two values using the DateTime.Compare method.
				int intComp = DateTime.Compare(strDate1, strDate2);

				//Since this is a decending sort, we must multiple the result by -1
				int intFinal = intComp * -1; 
				return intFinal;
		}
	}
}
