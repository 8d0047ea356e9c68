using System;
using System.Globalization;

namespace ElmevelCatalyser
{
    /// <summary>
    /// Converts between Gregorian moments and Persian dates written as "yyyy/MM/dd".
    /// </summary>
    public static class ElmevelDateFunctions
    {
        /// <summary>
        /// Two digits for month and day give "1402/03/07"; otherwise "1402/3/7".
        /// </summary>
        public static string GregorianToPersian(DateTime inDateTime, bool inTwoDigits)
        {
            PersianCalendar ps = new PersianCalendar();
            return string.Format(inTwoDigits ? "{0}/{1:D2}/{2:D2}" : "{0}/{1}/{2}",
                ps.GetYear(inDateTime), ps.GetMonth(inDateTime), ps.GetDayOfMonth(inDateTime));
        }

        /// <summary>
        /// The moment of a Persian date "yyyy/MM/dd" at a time "HH:mm".
        /// </summary>
        public static DateTime PersianToGregorian(string inPersianDate, string inTime)
        {
            string[] date = inPersianDate.Split('/');
            string[] time = inTime.Split(':');
            return new PersianCalendar().ToDateTime(int.Parse(date[0]), int.Parse(date[1]), int.Parse(date[2]),
                int.Parse(time[0]), int.Parse(time[1]), 0, 0);
        }
    }
}
