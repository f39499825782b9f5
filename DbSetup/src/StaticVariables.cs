/*
 * Holds one record of sixteen nullable float slots, Static1 to Static16, tagged with a RecordID
 * and an ElementID, using auto-properties with no logic. It has the same shape as GlobalVariables
 * apart from ElementID. A null slot means no value is held, not 0.
 */
namespace DbSetup
{
    public class StaticVariables
    {
        public decimal RecordID { get; set; }
        public decimal ElementID { get; set; }
        public float? Static1 { get; set; }
        public float? Static2 { get; set; }
        public float? Static3 { get; set; }
        public float? Static4 { get; set; }
        public float? Static5 { get; set; }
        public float? Static6 { get; set; }
        public float? Static7 { get; set; }
        public float? Static8 { get; set; }
        public float? Static9 { get; set; }
        public float? Static10 { get; set; }
        public float? Static11 { get; set; }
        public float? Static12 { get; set; }
        public float? Static13 { get; set; }
        public float? Static14 { get; set; }
        public float? Static15 { get; set; }
        public float? Static16 { get; set; }
    }
}
