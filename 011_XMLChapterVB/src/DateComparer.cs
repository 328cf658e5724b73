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
				DateTime dateTime1, dateTime2;
				dateTime1 = Convert.ToDateTime(date1, System.Globalization.CultureInfo.InvariantCulture);
				dateTime2 = Convert.ToDateTime(date2, System.Globalization.CultureInfo.InvariantCulture);

				// Compare the two values using the DateTime.Compare method.
				int intComp = DateTime.Compare(dateTime1, dateTime2);

				//Since this is a descending sort, we must multiply the result by -1
				return intComp * -1;
		}
	}
}
