/*
 * Groups the identifiers a batch view points to: a program, a synoptic, a trend, an alarm and a
 * recipe, each stored as a decimal behind a pass-through property. Nothing checks the values, so
 * an unset reference reads as 0 rather than null.
 */
namespace DbSetup
{
    public class BatchView
    {
        #region PROPERTIES


        /// <summary>
        /// A plain getter and setter over batchViewID; the other properties follow the same pattern
        /// with their own fields.
        /// </summary>
        public decimal BatchViewID
        {
            get { return batchViewID; }
            set { batchViewID = value; }
        }

        public decimal ProgramID
        {
            get { return programID; }
            set { programID = value; }
        }

        public decimal SynopticID
        {
            get { return synopticID; }
            set { synopticID = value; }
        }

        public decimal TrendID
        {
            get { return trendID; }
            set { trendID = value; }
        }

        public decimal AlarmID
        {
            get { return alarmID; }
            set { alarmID = value; }
        }

        public decimal RecipeID
        {
            get { return recipeID; }
            set { recipeID = value; }
        }
        #endregion
        #region PRIVATE FIELDS

        private decimal batchViewID;

        private decimal programID;

        private decimal synopticID;

        private decimal trendID;

        private decimal alarmID;

        private decimal recipeID;
        #endregion
    }
}
