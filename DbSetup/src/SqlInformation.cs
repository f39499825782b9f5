/*
 * Reports the outcome of a SQL operation as an error kind, an affected row count and a message,
 * with no logic of its own.
 */
namespace DbSetup
{
    public class SqlInformation
    {
        /// <summary>
        /// NoError and Successful share value 0 with Success, and Alarm shares 5 with
        /// UniqueConstriantViolation. These pairs compare equal, ToString may print either name,
        /// and SqlError defaults to Success.
        /// </summary>
        public enum SqlExceptionType
        {
            Success=0,
            TableNotFound=1,
            CouldNotConnectToServer=2,
            LoginFailed=3,
            ForeignKeyViolation=4,
            UniqueConstriantViolation=5,
            PrimaryKeyViolation=6,
            DatabaseAlreadyExists=7,
            CouldNotFindDB=8,
            CouldNotOpenDB=9,
            Others=10,
            DeletedDatabase=11,
            TableAlreadyExist=12,
            NoError=Success,
            Successful=Success,
            Alarm=UniqueConstriantViolation
        }

        public SqlExceptionType SqlError { get; set; }
        public int NumberofRowsEffected { get; set; }
        public string ExceptionMessage { get; set; }
    }
}
