/*
 * Defines two row shapes for a summary view: CurrentAlarmRow for one current alarm on a loop, and
 * CurrentStatusRow for a loop's latest readings, mode, quality and tuning values. Both are plain
 * data with no methods; the alarm row uses auto-properties, the status row pass-through properties
 * over private fields. Both carry a LoopID, so a caller can match an alarm row to the status row
 * of the same loop.
 */
using System;

namespace DbSetup
{
    public class CurrentAlarmRow
    {
        public decimal AlarmID
        {
            get;
            set;
        }

        public decimal LoopID
        {
            get;
            set;
        }

        public string LoopName
        {
            get;
            set;
        }

        public string Type
        {
            get;
            set;
        }

        /// <summary>
        /// Level is free text; nothing restricts it to a fixed set of values.
        /// </summary>
        public string Level
        {
            get;
            set;
        }

        public float Value
        {
            get;
            set;
        }

        /// <summary>
        /// An unassigned TimeStamp holds default(DateTime), which equals DateTime.MinValue.
        /// </summary>
        public DateTime TimeStamp
        {
            get;
            set;
        }
    }

    public class CurrentStatusRow
    {
        #region PROPERTIES

        public decimal LoopID
        {
            get { return loopid; }
            set { loopid = value; }
        }

        public string LoopName
        {
            get { return loopName; }
            set { loopName = value; }
        }

        public float SP
        {
            get { return sp; }
            set { sp = value; }
        }

        public float PV
        {
            get { return pv; }
            set { pv = value; }
        }

        public float Output
        {
            get { return output; }
            set { output = value; }
        }

        public string Mode
        {
            get { return mode; }
            set { mode = value; }
        }

        public string Units
        {
            get { return units; }
            set { units = value; }
        }

        public string Quality
        {
            get { return quality; }
            set { quality = value; }
        }

        public DateTime TimeStamp
        {
            get { return timeStamp; }
            set { timeStamp = value; }
        }

        /// <summary>
        /// Numeric, unlike the text Mode above; the two are separate fields and nothing keeps them
        /// in step.
        /// </summary>
        public float ControlMode
        {
            get { return controlMode; }
            set { controlMode = value; }
        }

        /// <summary>
        /// From here on the values are float?, so null can mark a value that is absent, whereas SP,
        /// PV, Output and ControlMode always hold a number and read 0 when unset.
        /// </summary>
        public float? Totalizer
        {
            get { return totalizer; }
            set { totalizer = value; }
        }

        public float? Proportional
        {
            get { return proportional; }
            set { proportional = value; }
        }

        public float? Integral
        {
            get { return integral; }
            set { integral = value; }
        }

        public float? Derivative
        {
            get { return derivative; }
            set { derivative = value; }
        }

        public float? SPL
        {
            get { return spl; }
            set { spl = value; }
        }

        public float? DeadBand
        {
            get { return deadBand; }
            set { deadBand = value; }
        }

        public float? SPH
        {
            get { return sph; }
            set { sph = value; }
        }
        #endregion

        #region PRIVATE FIELDS

        /// <summary>
        /// Backing fields for the properties above; each property reads and writes only its own
        /// field.
        /// </summary>
        private decimal loopid;

        private string loopName;

        private float sp;

        private float pv;

        private float output;

        private string mode;

        private string units;

        private string quality;

        private DateTime timeStamp;

        private float controlMode;

        private float? totalizer;

        private float? proportional;

        private float? integral;

        private float? derivative;

        private float? spl;

        private float? deadBand;

        private float? sph;
        #endregion

    }

}
