/*
 * Describes a folder by ID, name and description, links it to a parent through ParentFolderID and
 * flags batch folders with IsBatch; it holds no logic.
 */
namespace DbSetup
{
    public class Folder
    {
        public decimal FolderID
        {
            get;
            set;
        }

        public string Name
        {
            get;
            set;
        }

        public string Description
        {
            get;
            set;
        }

        public decimal ParentFolderID
        {
            get;
            set;
        }

        public bool IsBatch
        {
            get;
            set;
        }
    }
}
