/*
 * Holds one batch's data as a plain object whose properties store values as given, with no
 * validation. The first six properties use explicit backing fields and the last three are
 * auto-properties, but callers see no difference between them.
 */
using System;

namespace DbSetup
{
    public class Batch
    {
        private decimal batchID;
        private string batchName;
        private string description;
        private decimal recipeID;
        /// <summary>
        /// Nullable, so null means no interval was set, and a new Batch starts with it null.
        /// </summary>
        private int? dataLogInterval;
        private string owner;


        public decimal BatchID       
        {
            get { return this.batchID; }  
            set { this.batchID = value; }   
        }

        public string BatchName       
        {
            get { return this.batchName; }  
            set { this.batchName = value; }   
        }

        public string Description       
        {
            get { return this.description; }  
            set { this.description = value; }   
        }

        public decimal RecipeID
       {
           get { return this.recipeID; }
           set { this.recipeID = value; }
       }

        public int? DataLogInterval       
        {
            get { return this.dataLogInterval; }  
            set { this.dataLogInterval = value; }   
        }

        public string Owner
        {
            get { return this.owner; }
            set { this.owner = value; }
        }

        /// <summary>
        /// Until assigned, DateTime holds DateTime.MinValue, DisplayDecimalHours is false and
        /// FolderID is zero.
        /// </summary>
        public DateTime DateTime { get; set; }

        public bool DisplayDecimalHours { get; set; }

        public decimal FolderID { get; set; }
    }
}
