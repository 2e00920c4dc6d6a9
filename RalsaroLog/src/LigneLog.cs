/*
 * Holds one log entry (time, level and message) that cannot change after construction, and renders
 * it as the text line that EcrireFichierLog appends to the file.
 */
using System;
using Microsoft.VisualBasic;

namespace Ralsaro.Log
{
    public class LigneLog
    {
        private DateTime mDateHeureLog = DateTime.MinValue;
        private General.eTypeMessageLog mTypeLog = General.eTypeMessageLog.Information;
        private string mMessageLog = "";

        public DateTime DateHeureLog
        {
            get
            {
                return mDateHeureLog;
            }
        }

        public General.eTypeMessageLog TypeLog
        {
            get
            {
                return mTypeLog;
            }
        }

        public string MessageLog
        {
            get
            {
                return mMessageLog;
            }
        }

        public LigneLog(DateTime dateheurelog, General.eTypeMessageLog typelog, string messagelog)
        {
            mDateHeureLog = dateheurelog;
            mTypeLog = typelog;
            mMessageLog = messagelog;
        }


        /// <summary>
        /// Stamps the entry with the current time at construction, since the event args carry no
        /// time.
        /// </summary>
        public LigneLog(MessageLogEventArgs e)
            : this(DateAndTime.Now, e.TypeMessage, e.Message)
        {
        }

        public override string ToString()
        {
            // Date and time follow the current culture's short date and long time patterns, so the
            // line layout varies with regional settings.
            string s = mDateHeureLog.ToShortDateString() + " " + mDateHeureLog.ToLongTimeString() + " ";

            switch (mTypeLog)
            {
                case General.eTypeMessageLog.Erreur:
                    s += "[E]";
                    break;
                case General.eTypeMessageLog.Attention:
                    s += "[A]";
                    break;
                case General.eTypeMessageLog.Information:
                    s += "[I]";
                    break;
                case General.eTypeMessageLog.Debug:
                    s += "[D]";
                    break;
                // A value outside the four named levels prints its number in brackets, for example
                // "[7]".
                default:
                    s += "[" + mTypeLog.ToString() + "]";
                    break;
            }
            s += " " + mMessageLog;
            return s;
        }
    }
}
