/*
 * Holds one security settings record as auto-properties. LogOffTime is kept as a string, so it is
 * neither checked nor parsed here.
 */
namespace DbSetup
{
    public class SecurityVariables
    {
        public decimal SecurityVariableID { get; set; }
        public string LogOffTime { get; set; }
        public bool SecurityEnabled { get; set; }
    }
}
