/*
 * Holds one record with an ID, a start time, an end time and an Assumed flag, each a plain
 * property over its own field. Nothing checks that EndTime follows StartTime, unset times stay
 * DateTime.MinValue, and Assumed stays false.
 */
using System;

namespace DbSetup
{
    public class EFT
    {
        private decimal eftID;

        public decimal EFTID
        {
            get { return eftID; }
            set { eftID = value; }
        }


        private DateTime startTime;

        public DateTime StartTime
        {
            get { return startTime; }
            set { startTime = value; }
        }

        private DateTime endTime;

        public DateTime EndTime
        {
            get { return endTime; }
            set { endTime = value; }
        }

        private bool assumed;

        public bool Assumed
        {
            get { return assumed; }
            set { assumed = value; }
        }


    }
}
