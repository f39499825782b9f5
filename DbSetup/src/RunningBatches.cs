/*
 * Pairs a batch ID and name with a Running flag, each a pass-through property over its own private
 * field.
 */
namespace DbSetup
{
    public class RunningBatches
    {
        #region PROPERTIES

        public decimal BatchID
        {
            get { return batchID; }
            set { batchID = value; }
        }

        public string BatchName
        {
            get { return batchName; }
            set { batchName = value; }
        }

        public bool Running
        {
            get { return running; }
            set { running = value; }
        }
        #endregion

        #region PRIVATE FIELDS

        private decimal batchID;

        private string batchName;

        /// <summary>
        /// Defaults to false, so a new instance reads as not running until Running is set.
        /// </summary>
        private bool running;
        #endregion
    }
}
