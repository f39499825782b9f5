/*
 * Describes one loop: its LoopID, names, an optional equipment link, an initial setpoint, a recipe
 * link, status flags and a set of string tags. Every member is a plain get/set property with no
 * validation, so null or empty tags are accepted as given. The tag names pair by suffix with
 * DataLog's value properties. DataLog, Trend, Synoptic and Program all carry decimal LoopID fields
 * of the same type.
 */
namespace DbSetup
{
    public class Loops
    {
        private decimal loopID;

        public decimal LoopID
        {
            get { return loopID; }
            set { loopID = value; }
        }

        private string userName;

        public string UserName
        {
            get { return userName; }
            set { userName = value; }
        }

        private string loopName;

        public string LoopName
        {
            get { return loopName; }
            set { loopName = value; }
        }

        private string aliasName;

        public string AliasName
        {
            get { return aliasName; }
            set { aliasName = value; }
        }

        /// <summary>
        /// EquipmentID is nullable, so a loop can exist with no equipment link, and null and 0 stay
        /// distinct states.
        /// </summary>
        private decimal? equipmentID;

        public decimal? EquipmentID
        {
            get { return equipmentID; }
            set { equipmentID = value; }
        }

        /// <summary>
        /// InitialSetpoint is nullable, so null means no starting value is stored rather than a
        /// start of 0.
        /// </summary>
        private float? initialSetpoint;

        public float? InitialSetpoint
        {
            get { return initialSetpoint; }
            set { initialSetpoint = value; }
        }


        /// <summary>
        /// Each OPCServerTag string holds text for one value. The suffixes pair by name with
        /// DataLog's properties, with OUT matching Output and, further down, Prop matching
        /// Proportional.
        /// </summary>
        private string opcServerTagSP;

        public string OPCServerTagSP
        {
            get { return opcServerTagSP; }
            set { opcServerTagSP = value; }
        }

        private string opcServerTagPV;

        public string OPCServerTagPV
        {
            get { return opcServerTagPV; }
            set { opcServerTagPV = value; }
        }

        private string opcServerTagOut;

        public string OPCServerTagOUT
        {
            get { return opcServerTagOut; }
            set { opcServerTagOut = value; }
        }

        private string opcServerTagMode;

        public string OPCServerTagMODE
        {
            get { return opcServerTagMode; }
            set { opcServerTagMode = value; }
        }

        private string opcServerTagUnits;

        public string OPCServerTagUNITS
        {
            get { return opcServerTagUnits; }
            set { opcServerTagUnits = value; }
        }

        /// <summary>
        /// RecipeID is non-nullable, so a loop that never had it set carries recipe 0 rather than
        /// no recipe. Trend, Synoptic and Program carry a field of the same name and type.
        /// </summary>
        private decimal recipeID;

        public decimal RecipeID
        {
            get { return recipeID; }
            set { recipeID = value; }
        }
        /// <summary>
        /// The field inactive is exposed as InActive and is false until set.
        /// </summary>
        private bool inactive;

        public bool InActive
        {
            get { return inactive; }
            set { inactive = value; }
        }

        /// <summary>
        /// LoopShutdownable and LoopShutdown are independent flags, and nothing here stops
        /// LoopShutdown from being true while LoopShutdownable is false.
        /// </summary>
        public bool LoopShutdownable { get; set; }

        public bool LoopShutdown { get; set; }

        

        private string opcServerTagProp;

        public string OPCServerTagProp
        {
            get { return opcServerTagProp; }
            set { opcServerTagProp = value; }
        }
        private string opcServerTagIntegral;

        public string OPCServerTagIntegral
        {
            get { return opcServerTagIntegral; }
            set { opcServerTagIntegral = value; }
        }
        private string opcServerTagDerivative;

        /// <summary>
        /// This property alone is cased OpcServerTagDerivative, unlike the other OPCServerTag
        /// names, so code that binds by name must use it as spelled.
        /// </summary>
        public string OpcServerTagDerivative
        {
            get { return opcServerTagDerivative; }
            set { opcServerTagDerivative = value; }
        }
        private string opcServerTagDeadBand;

        public string OPCServerTagDeadBand
        {
            get { return opcServerTagDeadBand; }
            set { opcServerTagDeadBand = value; }
        }

        private string opcServerTagControlMode;

        public string OPCServerTagControlMode
        {
            get { return opcServerTagControlMode; }
            set { opcServerTagControlMode = value; }
        }

        private string opcServerTagTotalizer;

        public string OPCServerTagTotalizer
        {
            get { return opcServerTagTotalizer; }
            set { opcServerTagTotalizer = value; }
        }

        private string opcServerTagSPL;

        public string OPCServerTagSPL
        {
            get { return opcServerTagSPL; }
            set { opcServerTagSPL = value; }
        }

        private string opcServerTagSPH;

        public string OPCServerTagSPH
        {
            get { return opcServerTagSPH; }
            set { opcServerTagSPH = value; }
        }

        /// <summary>
        /// Unused1 to Unused5 are string slots that pair by name with DataLog's float Unused1 to
        /// Unused5.
        /// </summary>
        private string unused1;

        public string Unused1
        {
            get { return unused1; }
            set { unused1 = value; }
        }

        private string unused2;

        public string Unused2
        {
            get { return unused2; }
            set { unused2 = value; }
        }

        private string unused3;

        public string Unused3
        {
            get { return unused3; }
            set { unused3 = value; }
        }

        private string unused4;

        public string Unused4
        {
            get { return unused4; }
            set { unused4 = value; }
        }

        private string unused5;

        public string Unused5
        {
            get { return unused5; }
            set { unused5 = value; }
        }
    }
}
