using System.Globalization;

namespace GlobalVariables
{
    /// <summary>
    /// The state that the main program shares with every window it opens: the licensed edition,
    /// the user logged in and their group, whether security is on, and the system culture.
    /// </summary>
    public class GlobalVar
    {
        /// <summary>
        /// Editions and modes, with every spelling that the parts compare with.
        /// </summary>
        public enum Type
        {
            none, demo, gold, silver, platinum, SilverHorde, Fermentor, BioCommandRO, CIP, Centurion,
            Administrator, eIMS_PRO, Terminal, ReportDesigner, READ_ONLY, Batch, StartupConfiguration,
            Real_Time, PharmXP, GeneralOperationsFlag, Enterprise, EFT, Corporate, BioSystem, BioCommand,
            BMS, ADMN_LEVEL
        }

        public Type BioCommandType { get; set; }
        public string UserGroup { get; set; }
        public string UserName { get; set; }
        public bool SecurityEnabled { get; set; }
        public CultureInfo SysCulture { get; set; }
    }
}
