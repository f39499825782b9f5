using System;

namespace DbSetup
{
    /// <summary>
    /// One system event of a batch or of the recipe database: what happened, when, by whom, with an
    /// optional value and comments.
    /// </summary>
    public class EventLog
    {
        public decimal EventID { get; set; }
        public DateTime TimeStamp { get; set; }
        public string Description { get; set; }
        public float? Value { get; set; }
        public string UserName { get; set; }
        public string Comments { get; set; }
    }
}
