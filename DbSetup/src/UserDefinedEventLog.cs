/*
 * Holds one user-entered event, made up of an ID, a timestamp, a user name and comment text, each
 * a plain property over its own field.
 */
using System;

namespace DbSetup
{
    public class UserDefinedEventLog
    {
        private decimal eventID;

        public decimal EventID
        {
            get { return eventID; }
            set { eventID = value; }
        }
        /// <summary>
        /// The field dateTime backs the TimeStamp property and stays DateTime.MinValue when not
        /// set.
        /// </summary>
        private DateTime dateTime;

        public DateTime TimeStamp
        {
            get { return dateTime; }
            set { dateTime = value; }
        }
        private string userName;

        public string UserName
        {
            get { return userName; }
            set { userName = value; }
        }

        private string commnets;

        public string Comments
        {
            get { return commnets; }
            set { commnets = value; }
        }

    }
}
