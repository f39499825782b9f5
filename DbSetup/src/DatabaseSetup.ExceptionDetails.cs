namespace DbSetup
{
    public partial class DatabaseSetup
    {
        /// <summary>
        /// Maps a SQL Server error number to the kind of failure that callers check for.
        /// </summary>
        private static SqlInformation.SqlExceptionType getExceptiondetails(int number)
        {
            switch (number)
            {
                case 0: return SqlInformation.SqlExceptionType.Success;
                case 208: return SqlInformation.SqlExceptionType.TableNotFound;
                case 2: case 53: case -1: return SqlInformation.SqlExceptionType.CouldNotConnectToServer;
                case 18456: return SqlInformation.SqlExceptionType.LoginFailed;
                case 547: return SqlInformation.SqlExceptionType.ForeignKeyViolation;
                case 2601: return SqlInformation.SqlExceptionType.UniqueConstriantViolation;
                case 2627: return SqlInformation.SqlExceptionType.PrimaryKeyViolation;
                case 1801: return SqlInformation.SqlExceptionType.DatabaseAlreadyExists;
                case 2714: return SqlInformation.SqlExceptionType.TableAlreadyExist;
                case 911: return SqlInformation.SqlExceptionType.CouldNotFindDB;
                case 4060: return SqlInformation.SqlExceptionType.CouldNotOpenDB;
                default: return SqlInformation.SqlExceptionType.Others;
            }
        }
    }
}
