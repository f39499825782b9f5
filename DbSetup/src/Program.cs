/*
 * Holds one program row with these parts: IDs, a view name, an element, two optional loop links
 * with a parameter each, two X and two Y coordinates, four optional inputs, an Active flag, a
 * nullable Value and three text fields. All members are plain properties. The nullable ones keep
 * null apart from 0, and nothing checks that X2 or Y2 exceed X1 or Y1.
 */
namespace DbSetup
{
    public class Program
    {
        public decimal RecordID { get; set; }

        public decimal ProgramID { get; set; }

        public string ProgramViewName { get; set; }

        public string Element { get; set; }

        public decimal? LoopID1 { get; set; }
        public decimal? LoopID2 { get; set; }
        public string Param1 { get; set; }
        public string Param2 { get; set; }
        public int X1 { get; set; }
        public int X2 { get; set; }
        public int Y1 { get; set; }
        public int Y2 { get; set; }
        public int? Input1 { get; set; }
        public int? Input2 { get; set; }
        public int? Input3 { get; set; }
        public int? Input4 { get; set; }
        public bool Active { get; set; }
        public float? Value { get; set; }
        public string ProgramText { get; set; }
        public string Comments { get; set; }
        public string ErrorText { get; set; }

        private decimal recipeID;

        public decimal RecipeID
        {
            get { return recipeID; }
            set { recipeID = value; }
        }
    }
}
