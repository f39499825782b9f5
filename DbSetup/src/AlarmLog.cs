/*
 * Holds one alarm log entry as a plain data object: decimal identifiers tying it to an alarm and a
 * loop, text for its type, activity and acknowledger, a timestamp and a float reading. It has no
 * behavior, so every rule on these values lives with whatever code fills or reads it.
 */
using System;

namespace DbSetup
{
    public class AlarmLog
    {
        #region PROPERTIES


        public decimal AlarmLogID
        {
            get { return alarmLogID; }
            set { alarmLogID = value; }
        }

        public decimal AlarmID
        {
            get { return alarmID; }
            set { alarmID = value; }
        }

        public decimal LoopID
        {
            get { return loopID; }
            set { loopID = value; }
        }

        public string Type
        {
            get;
            set;
        }

        public string Activity
        {
            get;
            set;
        }

        public DateTime Datetime
        {
            get { return dateTime; }
            set { dateTime = value; }
        }

        /// <summary>
        /// Backed by the field value1; an instance whose Value was never set reads 0.
        /// </summary>
        public float Value
        {
            get { return value1; }
            set { value1 = value; }
        }

        public string AcknowledgeBy
        {
            get { return acknowledgeBy; }
            set { acknowledgeBy = value; }
        }
        #endregion
        #region PRIVATE FIELDS


        private decimal alarmLogID;

        private decimal alarmID;

        private decimal loopID;

        private DateTime dateTime;

        private float value1;

        private string acknowledgeBy;
        #endregion
    }
}
