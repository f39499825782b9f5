/*
 * Reads SQL Server tables into DataTables that the caller supplies, and writes DataTable changes
 * back. Each call opens its own connection to the named database by joining dataSource,
 * ";database=", the database name and cs. The four GetDb overloads differ only in the SELECT they
 * build: scoped to one recipe, a whole table, text the caller supplies, or Loops with an inactive
 * filter. UpdateDb first loads a keyed schema so that a SqlCommandBuilder can generate the write
 * commands. Every method reports through a new SqlInformation instead of throwing, holding either
 * a row count with Success or a logged error code and message.
 */
using System;
using System.Data.SqlClient;
using System.Data;
using System.Globalization;

namespace DbSetup
{
    public partial class DatabaseSetup
    {
        public SqlInformation GetDb(decimal recipeID, DataTable dataTable, string databaseName, string table)
        {
            SqlInformation sqlInfo = new SqlInformation();
            // The connection is not opened here; Fill opens it when it finds it closed and closes
            // it again afterwards.
            SqlConnection sqlConnection = new SqlConnection(this.dataSource + ";database=" + databaseName + "; " + this.cs);
            try
            {
                SqlDataAdapter sqlAdapter;
                // The database name must match recipeDatabase exactly, since this is an ordinary
                // ordinal string comparison; any other spelling falls to the unscoped branch.
                if (databaseName == DatabaseSetup.recipeDatabase)
                {
                    if (table == "Loops")
                        sqlAdapter = new SqlDataAdapter("SELECT * FROM " + table + " WHERE RecipeID = @RecipeID AND InActive = 'False'", sqlConnection);
                    else
                        sqlAdapter = new SqlDataAdapter("SELECT * FROM " + table + " WHERE RecipeID = @RecipeID", sqlConnection);
                    // Only the recipe ID is sent as a parameter; the table name is spliced into
                    // the query text as given.
                    sqlAdapter.SelectCommand.Parameters.AddWithValue("@RecipeID", recipeID);
                }
                else
                {
                    if (table == "Loops")
                        sqlAdapter = new SqlDataAdapter("SELECT * FROM " + table, sqlConnection);
                    else
                        sqlAdapter = new SqlDataAdapter("SELECT * FROM " + table + " WHERE InActive = 'False'", sqlConnection);
                }
                // Setting the locale before filling makes the table's later sorts, Select filters
                // and string comparisons independent of the machine's regional settings.
                dataTable.Locale = CultureInfo.InvariantCulture;
                // CommandTimeout is in seconds, so a slow query may run about 16 minutes before
                // failing with a SqlException.
                sqlAdapter.SelectCommand.CommandTimeout = 1000; 
                // Fill adds to whatever dataTable already holds rather than clearing it, and
                // returns the number of rows it added or refreshed. An empty result gives 0 with
                // Success.
                sqlInfo.NumberofRowsEffected = sqlAdapter.Fill(dataTable);
                sqlConnection.Close();
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Success;
                return sqlInfo;
            }
            catch (SqlException e)
            {
                // The log line names the method taken from frame 1 of sTrace, the database, the
                // table and the full exception text.
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + ", Table name is " + table + " -  "+ e);
                // The SQL error number is turned into a SqlExceptionType by getExceptiondetails,
                // so callers can tell failure kinds apart without parsing the message.
                sqlInfo.SqlError = getExceptiondetails(e.Number);
                sqlInfo.ExceptionMessage = e.Message;
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
                return sqlInfo;
            }
            catch (Exception exception)
            {
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + ", Table name is " + table + " -  "+ exception);
                // Any non-SQL failure, such as a null dataTable, is reported as Others with its
                // message rather than being rethrown.
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlInfo.ExceptionMessage = exception.Message;
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
                return sqlInfo;
            }
            finally
            {
                // The finally block still runs after the returns in try and catch, so the
                // connection is left closed on every path.
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
            }
        }
        /// <summary>
        /// Loads every row and column of the table with no filter, whatever the database, following
        /// the same connection, timeout and error-reporting steps as the recipe overload.
        /// </summary>
        public SqlInformation GetDb(DataTable dataTable, string databaseName, string table)
        {
            SqlInformation sqlInfo = new SqlInformation();
            SqlConnection sqlConnection = new SqlConnection(this.dataSource + ";database=" + databaseName + "; " + this.cs);
            try
            {
                // The table name is spliced into the SELECT text unchanged, so it must be
                // something the server accepts after FROM.
                SqlDataAdapter sqlAdapter = new SqlDataAdapter("SELECT * FROM " + table, sqlConnection);
                dataTable.Locale = System.Globalization.CultureInfo.InvariantCulture;
                sqlAdapter.SelectCommand.CommandTimeout = 1000; 
                sqlInfo.NumberofRowsEffected = sqlAdapter.Fill(dataTable);
                sqlConnection.Close();
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Success;
                return sqlInfo;
            }
            catch (SqlException e)
            {
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + ", Table name is " + table + " -  "+ e);
                sqlInfo.SqlError = getExceptiondetails(e.Number);
                sqlInfo.ExceptionMessage = e.Message;
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
                return sqlInfo;
            }
            catch (Exception exception)
            {
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + ", Table name is " + table + " -  "+ exception);
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlInfo.ExceptionMessage = exception.Message;
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
                return sqlInfo;
            }
            finally
            {
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
            }
        }

        /// <summary>
        /// Runs a complete query text supplied by the caller, so its filters and joins are the
        /// caller's choice. On failure, the logged line carries the command text instead of a table
        /// name.
        /// </summary>
        public SqlInformation GetDb(string command, DataTable dataTable, string databaseName)
        {
            SqlInformation sqlInfo = new SqlInformation();
            SqlConnection sqlConnection = new SqlConnection(this.dataSource + ";database=" + databaseName + "; " + this.cs);
            try
            {
                SqlDataAdapter sqlAdapter = new SqlDataAdapter(command, sqlConnection);
                sqlAdapter.SelectCommand.CommandTimeout = 1000;
                dataTable.Locale = System.Globalization.CultureInfo.InvariantCulture;
                // Whatever result set the command returns decides the columns; when dataTable
                // already has columns, matching names are reused and new ones are added.
                sqlInfo.NumberofRowsEffected = sqlAdapter.Fill(dataTable);
                sqlConnection.Close();
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Success;
                return sqlInfo;
            }
            catch (SqlException e)
            {
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + " Command is " + command + " -  "+ e);
                sqlInfo.SqlError = getExceptiondetails(e.Number);
                sqlInfo.ExceptionMessage = e.Message;
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
                return sqlInfo;
            }
            catch (Exception exception)
            {
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + " Command is " + command + " -  "+ exception);
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlInfo.ExceptionMessage = exception.Message;
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
                return sqlInfo;
            }
            finally
            {
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
            }
        }
    
        /// <summary>
        /// Only when InActive is false and the table is exactly "Loops" are inactive rows dropped.
        /// With true, or for any other table, every row is read. Example: (false, "Loops") filters,
        /// while (false, "Steps") or (true, "Loops") read the whole table.
        /// </summary>
        public SqlInformation GetDb(bool InActive,DataTable dataTable, string databaseName, string table)
        {
            SqlInformation sqlInfo = new SqlInformation();
            SqlConnection sqlConnection = new SqlConnection(this.dataSource + ";database=" + databaseName + "; " + this.cs);
            try
            {
                 SqlDataAdapter sqlAdapter;
                 if (InActive == false && table == "Loops")
                 {
                     sqlAdapter = new SqlDataAdapter("SELECT * FROM " + table + " WHERE InActive = 'False'", sqlConnection);
                 }
                 else
                 {
                    sqlAdapter = new SqlDataAdapter("SELECT * FROM " + table, sqlConnection);
                 }

                dataTable.Locale = CultureInfo.InvariantCulture;
                sqlAdapter.SelectCommand.CommandTimeout = 1000; 
                sqlInfo.NumberofRowsEffected = sqlAdapter.Fill(dataTable);
                sqlConnection.Close();
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Success;
                return sqlInfo; 
            }
            catch (SqlException e)
            {
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + " Table is " + table + " -  "+ e);
                sqlInfo.SqlError = getExceptiondetails(e.Number);
                sqlInfo.ExceptionMessage = e.Message;
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
                return sqlInfo;
            }
            catch (Exception exception)
            {
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + " Table is " + table + " -  "+ exception);
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlInfo.ExceptionMessage = exception.Message;
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
                return sqlInfo;
            }
            finally
            {
                if (sqlConnection.State == ConnectionState.Open)
                {
                    sqlConnection.Close();
                }
            }
        }
        /// <summary>
        /// Writes the pending changes in dt back to the table. It builds the matching SELECT, a
        /// recipe-scoped one in recipeDatabase, lets a SqlCommandBuilder derive the INSERT, UPDATE
        /// and DELETE commands, then runs Update on dt.
        /// </summary>
        public SqlInformation UpdateDb(decimal recipeID, DataTable dt, string databaseName, string table)
        {
            SqlInformation sqlInfo = new SqlInformation();
            SqlConnection cnn = new SqlConnection(this.dataSource + ";database=" + databaseName + "; " + this.cs);
            try
            {
                SqlDataAdapter sqlAdapter;
                if (databaseName == DatabaseSetup.recipeDatabase) 
                { 
                    // The RecipeID filter only limits the rows read into the scratch table; the
                    // generated write commands act on each changed row of dt by its key.
                    sqlAdapter = new SqlDataAdapter("SELECT * FROM " + table + " WHERE RecipeID = @RecipeID", cnn);
                    sqlAdapter.SelectCommand.Parameters.AddWithValue("@RecipeID", recipeID);
                }
                else
                {
                    sqlAdapter = new SqlDataAdapter("Select * from " + table, cnn);
                }
                // tbl is a scratch table. It is filled only so the adapter runs its SELECT with
                // key information; its rows are never returned.
                DataTable tbl = new DataTable();
                // The builder attaches itself to sqlAdapter and generates write commands from the
                // SELECT's schema. The SELECT must return a primary key or unique column, or
                // building the UPDATE and DELETE commands fails and the call reports Others.
                SqlCommandBuilder cmdSqlBuilder = new SqlCommandBuilder(sqlAdapter);
                // AddWithKey makes Fill also fetch primary-key and constraint details along with
                // the column list.
                sqlAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey;
                sqlAdapter.SelectCommand.CommandTimeout = 1000; 
                sqlAdapter.Fill(tbl);
                // Update applies each row of dt according to its RowState: Added rows are
                // inserted, Modified rows updated and Deleted rows deleted. Unchanged rows are
                // skipped, so a table with no edits returns 0. A row that matches nothing on the
                // server raises a concurrency exception, caught below as Others.
                sqlInfo.NumberofRowsEffected = sqlAdapter.Update(dt);
                cnn.Close();
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Success;
                return sqlInfo;
            }
            catch (SqlException e)
            {
                // The log text repeats the separator " -  " before the exception; it is kept as
                // written.
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.UpdateDb  Database Name is " + databaseName + " Table is " + table + " -  " + " -  "+ e);
                sqlInfo.SqlError = getExceptiondetails(e.Number);
                sqlInfo.ExceptionMessage = e.Message;
                if (cnn.State == ConnectionState.Open)
                {
                    cnn.Close();
                }
                return sqlInfo;
            }
            catch (Exception exception)
            {
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.UpdateDb  Database Name is " + databaseName + " Table is " + table + " -  " + " -  "+ exception);
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlInfo.ExceptionMessage = exception.Message;
                if (cnn.State == ConnectionState.Open)
                {
                    cnn.Close();
                }
                return sqlInfo;
            }
            finally
            {
                if (cnn.State == ConnectionState.Open)
                {
                    cnn.Close();
                }
            }
        }
        /// <summary>
        /// Same write path as the recipe overload but always built from an unfiltered SELECT of the
        /// whole table, so it behaves the same in every database.
        /// </summary>
        public SqlInformation UpdateDb(DataTable dt, string databaseName, string table)
        {
            SqlInformation sqlInfo = new SqlInformation();
            SqlConnection cnn = new SqlConnection(this.dataSource + ";database=" + databaseName + "; " + this.cs);
            try
            {

                SqlDataAdapter sqlAdapter = new SqlDataAdapter("Select * from " + table, cnn);
                DataTable tbl = new DataTable();
                SqlCommandBuilder cmdSqlBuilder = new SqlCommandBuilder(sqlAdapter);
                sqlAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey;
                sqlAdapter.SelectCommand.CommandTimeout = 1000; 
                // This Fill exists to run the SELECT with key information. The returned count is
                // discarded, and the real result is the number of rows that Update changes.
                sqlAdapter.Fill(tbl);
                // dt's columns must match the table's column names for the generated parameters to
                // bind. The result is the count of rows the server inserted, updated or deleted.
                sqlInfo.NumberofRowsEffected = sqlAdapter.Update(dt);
                cnn.Close();
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Success;
                return sqlInfo;
            }
            catch (SqlException e)
            {
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.UpdateDb  Database Name is " + databaseName + " Table is " + table + " -  "+ e);
                sqlInfo.SqlError = getExceptiondetails(e.Number);
                sqlInfo.ExceptionMessage = e.Message;
                if (cnn.State == ConnectionState.Open)
                {
                    cnn.Close();
                }
                return sqlInfo;
            }
            catch (Exception exception)
            {
                eventLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.UpdateDb  Database Name is " + databaseName + " Table is " + table + " -  "+ exception);
                sqlInfo.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlInfo.ExceptionMessage = exception.Message;
                if (cnn.State == ConnectionState.Open)
                {
                    cnn.Close();
                }
                return sqlInfo;
            }
            finally
            {
                // Because Fill and Update open and close the connection themselves, it is normally
                // already closed here, and this check only guards against a connection left open.
                if (cnn.State == ConnectionState.Open)
                {
                    cnn.Close();
                }
            }
        }        

    }
}
