/*
 * Holds mail settings as auto-properties: recipient, sender, server, credentials, port, two
 * generic text columns Col1 and Col2, and a RecipeID link, with no validation of any of them.
 */
namespace DbSetup
{
    public class Email
    {
        public decimal EmailID
        {
            get;
            set;
        }

        public string EmailTo
        {
            get;
            set;
        }

        public string SMTPServer
        {
            get;
            set;
        }

        public string UserName
        {
            get;
            set;
        }

        public string Password
        {
            get;
            set;
        }

        public string EmailFrom
        {
            get;
            set;
        }

        /// <summary>
        /// Nullable, so it stays null until a port is assigned, unlike the decimal IDs, which start
        /// at 0.
        /// </summary>
        public int? PortNumber
        {
            get;
            set;
        }

        public string Col1
        {
            get;
            set;
        }

        public string Col2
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
