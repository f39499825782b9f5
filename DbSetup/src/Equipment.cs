namespace DbSetup
{
    /// <summary>
    /// One controller (OPC server item root) that a recipe or batch uses. RecipeID is only read and
    /// written in the recipe database.
    /// </summary>
    public class Equipment
    {
        public decimal EquipmentID { get; set; }
        public string EquipmentName { get; set; }
        public string UserName { get; set; }
        public string Description { get; set; }
        public int? ConnectionID { get; set; }
        public string OPCServerName { get; set; }
        public string CtrlVer { get; set; }
        public string Name { get; set; }
        public string Type { get; set; }
        public string Lock { get; set; }
        public string SoftVer { get; set; }
        public bool DeviceLockable { get; set; }
        public bool Locked { get; set; }
        public decimal RecipeID { get; set; }
    }
}
