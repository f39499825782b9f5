/*
 * Holds one alarm's settings as a plain data object. Each property reads and writes its own
 * private field with no checks, conversion or events, so any value is stored exactly as given,
 * including null strings and limits in any order. Nothing ties the four limits to each other or to
 * the two shutdown lists, so callers must enforce any ordering or consistency themselves.
 */
using System;

namespace DbSetup
{
    public class Alarm
    {
        private decimal alarmID;
        private decimal loopID;
        private string type;
        /// <summary>
        /// The four limits are nullable, so null marks a limit as unset; a new Alarm has all four
        /// null, its decimal IDs at zero and its flags false.
        /// </summary>
        private float? loLoLim;
        private float? loLim;
        private float? hiHiLim;
        private float? hiLim;
        /// <summary>
        /// Both shutdown lists are kept as single strings, and nothing here splits or parses them.
        /// </summary>
        private string loShutDownList;
        private string hiShutDownList;
        private string priority;
        private bool enable;
        private bool audible;
        private string userName;
        private decimal recipeID;
        
        public decimal AlarmID       
        {
            get { return this.alarmID; }  
            set { this.alarmID = value; }   
        }

        public decimal LoopID
        {
            get { return this.loopID; }
            set { this.loopID = value; }
        }

        public string Type       
        {
            get { return this.type; }  
            set { this.type = value; }   
        }

        public float? LoLoLim
        {
            get { return this.loLoLim; }
            set { this.loLoLim = value; }
        }


        public float? LoLim
        {
            get { return this.loLim; }
            set { this.loLim = value; }
        }


        public float? HiHiLim
        {
            get { return this.hiHiLim; }
            set { this.hiHiLim = value; }
        }

        public float? HiLim
        {
            get { return this.hiLim; }
            set { this.hiLim = value; }
        }

        public string LoShutDownList
        {
            get { return this.loShutDownList; }
            set { this.loShutDownList = value; }
        }

        public string HiShutDownList       
        {
            get { return this.hiShutDownList; }  
            set { this.hiShutDownList = value; }   
        }

        public string Priority
        {
            get { return this.priority; }
            set { this.priority = value; }
        }


       /// <summary>
       /// Enable and Audible are independent flags, and setting one never changes the other.
       /// </summary>
       public bool Enable
       {
            get { return this.enable; }
            set { this.enable = value; }
       }

        public bool Audible       
        {
            get { return this.audible; }  
            set { this.audible = value; }   
        }

        public string UserName       
        {
            get { return this.userName; }  
            set { this.userName = value; }   
        }

        /// <summary>
        /// RecipeID uses the same decimal type as Batch.RecipeID, so the two compare directly.
        /// </summary>
        public decimal RecipeID
       {
           get { return this.recipeID; }
           set { this.recipeID = value; }
       }      
    }
}
