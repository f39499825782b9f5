/*
 * Holds one element of a synoptic view with these parts: record and view IDs, the view name, an
 * element string, an optional LoopID with a parameter and format, two X and two Y coordinates, a
 * display range, a colour, a user name and a recipe ID. Every property simply reads and writes its
 * own field. No value is checked or converted, and none gets a default beyond the usual C# ones.
 */
namespace DbSetup
{
    public class Synoptic
    {
        private decimal recordID;

        public decimal RecordID
        {
            get { return recordID; }
            set { recordID = value; }
        }
        private decimal synopticID;

        public decimal SynopticID
        {
            get { return synopticID; }
            set { synopticID = value; }
        }

        private string synopticViewName;

        public string SynopticViewName
        {
            get { return synopticViewName; }
            set { synopticViewName = value; }
        }

        private string element;

        public string Element
        {
            get { return element; }
            set { element = value; }
        }

        /// <summary>
        /// LoopID is nullable here, unlike in Trend, so an element can exist without any loop.
        /// </summary>
        private decimal? loopID;

        public decimal? LoopID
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

        /// <summary>
        /// The fields are declared in the order x1, y1, x2, y2, but nothing checks that the second
        /// point lies past the first.
        /// </summary>
        private int x1;

        public int X1
        {
            get { return x1; }
            set { x1 = value; }
        }

        private int y1;

        public int Y1
        {
            get { return y1; }
            set { y1 = value; }
        }

        private int x2;

        public int X2
        {
            get { return x2; }
            set { x2 = value; }
        }

        private int y2;

        public int Y2
        {
            get { return y2; }
            set { y2 = value; }
        }

        /// <summary>
        /// DisplayHigh and DisplayLow are independent and nullable, so either may be missing, and
        /// nothing keeps DisplayHigh above DisplayLow.
        /// </summary>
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
        /// Color is free text and is not parsed or checked here.
        /// </summary>
        private string color;

        public string Color
        {
            get { return color; }
            set { color = value; }
        }

        private string userName;

        public string UserName
        {
            get { return userName; }
            set { userName = value; }
        }

        private decimal recipeID;

        public decimal RecipeID
        {
            get { return recipeID; }
            set { recipeID = value; }
        }
    }
}
