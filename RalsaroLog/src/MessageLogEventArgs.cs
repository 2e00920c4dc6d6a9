/*
 * Carries a log message, its level and a force flag from an event raiser to its subscribers. All
 * three values are fixed at construction and exposed read-only.
 */
using System;

namespace Ralsaro.Log
{
    public class MessageLogEventArgs : EventArgs
    {
        private string mMessage = "";
        private General.eTypeMessageLog mTypeMessage = General.eTypeMessageLog.Information;
        private bool mForce = false;

        /// <summary>
        /// The level defaults to Information and force to false when omitted. The message is stored
        /// as given, null included.
        /// </summary>
        public MessageLogEventArgs(string message, General.eTypeMessageLog type = General.eTypeMessageLog.Information, bool force = false)
        {
            mMessage = message;
            mTypeMessage = type;
            mForce = force;
        }

        public string Message
        {
            get
            {
                return mMessage;
            }
        }

        public General.eTypeMessageLog TypeMessage
        {
            get
            {
                return mTypeMessage;
            }
        }

        public bool Force
        {
            get
            {
                return mForce;
            }
        }
    }
}
