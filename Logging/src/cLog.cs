/*
 * Keeps an in-memory, process-wide list of log lines shared by all callers through static members.
 * Each Add method prefixes the text with the local time of day, and some also append " in " and a
 * method name. EntireLog joins the lines for display, and Clear empties the list.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;

namespace Logging
{
    public static class cLog
    {
        public static Collection<string> colLog = new Collection<string>();

        public static Int32 Count()
        {
            return colLog.Count;
        }

        public static void Add(string LogText)
        {
            colLog.Add(LogDate() + " " + LogText);
        }


        public static void AddAction(string LogText)
        {
            colLog.Add(LogDate() + " " + LogText);
        }


        public static void AddAction(Exception Ex)
        {
            colLog.Add(LogDate() + " " + Ex.Message);
        }


        public static void AddAction(Exception ex, string Methodbase)
        {
            colLog.Add(LogDate() + " " + ex.Message + " in " + Methodbase);
        }


        public static void AddAction(string ErrorMsg, string Methodbase)
        {
            colLog.Add(LogDate() + " " + ErrorMsg + " in " + Methodbase);
        }


        public static void AddError(string LogText, string Methodbase)
        {
            colLog.Add(LogDate() + " " + LogText + " in " + Methodbase);
        }



        public static string EntireLog()
        {
            StringBuilder LogBack = new StringBuilder();
            // An empty log returns an empty string; otherwise each line ends with "\n".
            if (colLog.Count > 0)
            {
                try
                {
                    foreach (var v in colLog)
                    {
                        LogBack.Append(v + "\n");
                    }
                }
                catch
                {
                }
            }
            return LogBack.ToString();
        }


        static string LogDate()
        {
            // Fields are not zero-padded, so 9:05:03 becomes "9:5:3". Now is read three times, so
            // the fields may come from different instants.
            return DateTime.Now.Hour + ":" + DateTime.Now.Minute + ":" + DateTime.Now.Second;
        }

        public static void Clear()
        {
            colLog.Clear();
        }
    }
}
