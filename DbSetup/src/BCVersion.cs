/*
 * Carries a version identifier, its name and an integer TimeRemaining as plain auto-properties
 * with no checks.
 */
namespace DbSetup
{
    public class BCVersion
    {
        public decimal BCVersionID
        {
            get;
            set;
        }

        public string BCVersionName
        {
            get;
            set;
        }

        public int TimeRemaining
        {
            get;
            set;
        }
    }
}
