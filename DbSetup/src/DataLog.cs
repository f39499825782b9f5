/*
 * Holds one log record tied to a loop by LoopID, with an ID, a timestamp, a set of nullable float
 * values and two strings, all as plain get/set properties with no validation or logic. Each
 * property only reads and writes its own private field, so an instance can be filled in any order.
 * A null float means no value is stored, which is distinct from 0. The ID, LoopID and timestamp
 * are non-nullable and stay 0 or DateTime.MinValue when never set.
 */
using System;

namespace DbSetup
{
    public class DataLog
    {
        private decimal dataLogID;

        public decimal DataLogID
        {
            get { return dataLogID; }
            set { dataLogID = value; }
        }
        /// <summary>
        /// LoopID is a plain number with no reference enforced here. It matches Loops.LoopID by
        /// name and type.
        /// </summary>
        private decimal loopID;

        public decimal LoopID
        {
            get { return loopID; }
            set { loopID = value; }
        }

        private DateTime dateTime;

        /// <summary>
        /// The property is spelled Datetime while its backing field is dateTime, so callers and any
        /// name-based binding must use the property's spelling.
        /// </summary>
        public DateTime Datetime
        {
            get { return dateTime; }
            set { dateTime = value; }
        }

        private float? sP;

        public float? SP
        {
            get { return sP; }
            set { sP = value; }
        }

        private float? pV;

        public float? PV
        {
            get { return pV; }
            set { pV = value; }
        }

        private float? output;

        public float? Output
        {
            get { return output; }
            set { output = value; }
        }

        /// <summary>
        /// Mode and Units are strings, unlike the float values around them, so they can also be
        /// null or empty.
        /// </summary>
        private string mode;

        public string Mode
        {
            get { return mode; }
            set { mode = value; }
        }

        private string units;

        public string Units
        {
            get { return units; }
            set { units = value; }
        }

        private float? proportional;

        public float? Proportional
        {
            get { return proportional; }
            set { proportional = value; }
        }

        private float? integral;

        public float? Integral
        {
            get { return integral; }
            set { integral = value; }
        }

        private float? derivative;

        public float? Derivative
        {
            get { return derivative; }
            set { derivative = value; }
        }

        private float? deadband;

        public float? Deadband
        {
            get { return deadband; }
            set { deadband = value; }
        }

        private float? totalizer;

        public float? Totalizer
        {
            get { return totalizer; }
            set { totalizer = value; }
        }

        private float? controlMode;

        public float? ControlMode
        {
            get { return controlMode; }
            set { controlMode = value; }
        }

        private float? spl;

        public float? SPL
        {
            get { return spl; }
            set { spl = value; }
        }

        private float? sph;

        public float? SPH
        {
            get { return sph; }
            set { sph = value; }
        }

        /// <summary>
        /// Unused1 to Unused5 store values exactly like the named fields, and nothing here stops
        /// them from being set.
        /// </summary>
        private float? unused1;

        public float? Unused1
        {
            get { return unused1; }
            set { unused1 = value; }
        }

        private float? unused2;

        public float? Unused2
        {
            get { return unused2; }
            set { unused2 = value; }
        }

        private float? unused3;

        public float? Unused3
        {
            get { return unused3; }
            set { unused3 = value; }
        }

        private float? unused4;

        public float? Unused4
        {
            get { return unused4; }
            set { unused4 = value; }
        }

        private float? unused5;

        public float? Unused5
        {
            get { return unused5; }
            set { unused5 = value; }
        }


    }
}
