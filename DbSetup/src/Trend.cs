/*
 * Holds one trend row with these parts: record and trend IDs, a TrendPOS position, the view name,
 * a LoopID with a parameter and format, a display range, start and end values, a colour and a
 * recipe ID. Each property only reads and writes its own field.
 */
namespace DbSetup
{
    public class Trend
    {
        private decimal recordID;

        public decimal RecordID
        {
            get { return recordID; }
            set { recordID = value; }
        }
        private decimal trendID;

        public decimal TrendID
        {
            get { return trendID; }
            set { trendID = value; }
        }

        /// <summary>
        /// TrendPOS is a plain int with no range check, and nothing here prevents duplicate
        /// positions within a view.
        /// </summary>
        private int trendPOS;

        public int TrendPOS
        {
            get { return trendPOS; }
            set { trendPOS = value; }
        }

        private string trendViewName;

        public string TrendViewName
        {
            get { return trendViewName; }
            set { trendViewName = value; }
        }

        /// <summary>
        /// LoopID is non-nullable here, unlike in Synoptic, so a trend row that never had it set
        /// carries loop 0 rather than no loop.
        /// </summary>
        private decimal loopID;

        public decimal LoopID
        {
            get { return loopID; }
            set { loopID = value; }
        }

        private string param;

        public string Param
        {
            get { return param; }
            set { param = value; }
        }

        private string format;

        public string Format
        {
            get { return format; }
            set { format = value; }
        }

        private float? displayHigh;

        public float? DisplayHigh
        {
            get { return displayHigh; }
            set { displayHigh = value; }
        }

        private float? displayLow;

        public float? DisplayLow
        {
            get { return displayLow; }
            set { displayLow = value; }
        }

        /// <summary>
        /// StartTime and EndTime are ints, not DateTime values as in EFT, and nothing keeps EndTime
        /// after StartTime.
        /// </summary>
        private int startTime;

        public int StartTime
        {
            get { return startTime; }
            set { startTime = value; }
        }

        private int endTime;

        public int EndTime
        {
            get { return endTime; }
            set { endTime = value; }
        }

        private string color;

        public string Color
        {
            get { return color; }
            set { color = value; }
        }

        private decimal recipeID;

        public decimal RecipeID
        {
            get { return recipeID; }
            set { recipeID = value; }
        }
       
    }
}
