/*
 * Associates a user name and an access level string with a SecurityID and a RecipeID, without
 * checking either text.
 */
namespace DbSetup
{
    public class Security
    {
        public decimal SecurityID
        {
            get;
            set;
        }

        public string UserName
        {
            get;
            set;
        }

        public string AccessLevel
        {
            get;
            set;
        }

        public decimal RecipeID
        {
            get;
            set;
        }
    }
}
