/*
 * Reads all rows, or a filtered subset, of one table in a named SQL Server database into a
 * caller-supplied ArrayList through three GetDb overloads. Each overload builds a connection
 * string from the dataSource and cs fields around the database name, opens a connection and runs a
 * SELECT. It then passes the reader to getArrayFromReader and returns that method's
 * SqlInformation. Failures are logged through eventLogger and returned as a SqlInformation holding
 * an error category and message instead of being thrown. The overloads differ only in the WHERE
 * clause they choose.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using Microsoft.Win32;

namespace DbSetup
{
    public partial class DatabaseSetup
    {
        /// <summary>
        /// Returns every row of the table. al is replaced, not appended to: on success it is a new
        /// list filled by getArrayFromReader, while a failure before that point leaves the caller's
        /// list untouched.
        /// </summary>
        public SqlInformation GetDb(ref ArrayList al, string databaseName, string table)
        {
            SqlInformation retMsg = new SqlInformation();
            // The database is chosen per call by putting ";database=<name>; " between the
            // dataSource and cs fragments, so one instance can read from several databases.
            string connectionString = dataSource + ";database=" + databaseName + "; " + cs; 
            SqlConnection cnDatabase = new SqlConnection(connectionString);
            try
            {
                SqlCommand myCommand = cnDatabase.CreateCommand();
                // ADO.NET measures this in seconds, so 1000 gives ExecuteReader about 16 minutes
                // before it fails.
                myCommand.CommandTimeout = 1000;
                cnDatabase.Open();
                string query = "SELECT * FROM " + table;
                myCommand.CommandText = query;
                SqlDataReader dr = myCommand.ExecuteReader();
                // The list is created only after the query has run, so a failed Open or
                // ExecuteReader leaves the caller's original list in place.
                al = new ArrayList();
                // getArrayFromReader reads through dr and reports the outcome; its SqlInformation
                // replaces the empty one created above.
                retMsg = getArrayFromReader(al, dr, databaseName, table);
                dr.Close();
                cnDatabase.Close();
                return retMsg;
            }
            catch (System.Data.SqlClient.SqlException ex)
            {
                eventLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, " " + this.sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + ", Table name is " + table + " -  " + ex.ToString());
                // SQL Server errors are sorted by their error number through getExceptiondetails;
                // every other exception goes to the next handler and is reported as Others.
                retMsg.SqlError = getExceptiondetails(ex.Number);
                retMsg.ExceptionMessage = ex.Message;
                if (cnDatabase.State == ConnectionState.Open)
                {
                    cnDatabase.Close();
                }
                return retMsg;
            }
            catch (Exception ex)
            {
                eventLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, " " + this.sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + ", Table name is " + table + " -  " + ex.ToString());
                retMsg.SqlError = SqlInformation.SqlExceptionType.Others;
                retMsg.ExceptionMessage = ex.Message;
                if (cnDatabase.State == ConnectionState.Open)
                {
                    cnDatabase.Close();
                }
                return retMsg;
            }
            finally
            {
                // This runs on every exit path, so the connection is also closed when logging
                // inside a catch block throws.
                if (cnDatabase.State == ConnectionState.Open)
                {
                    cnDatabase.Close();
                }
            }
        }

        /// <summary>
        /// InActive controls whether inactive rows are included, but only for the Loops table. With
        /// table "Loops" and InActive false, only rows whose InActive column is 'False' come back.
        /// With Loops and true, or with any other table and either value, every row comes back.
        /// </summary>
        public SqlInformation GetDb(ref ArrayList al, Boolean InActive, string databaseName, string table)
        {
            SqlInformation retMsg = new SqlInformation();

            string connectionString = dataSource + ";database=" + databaseName + "; " + cs;
            SqlConnection cnDatabase = new SqlConnection(connectionString);
            
            try
            {
                SqlCommand myCommand = cnDatabase.CreateCommand();
                myCommand.CommandTimeout = 1000;
                cnDatabase.Open();

                string query;
                // String == is ordinal and case-sensitive, so a table passed as "loops" gets no
                // filter.
                if (table == "Loops" && !InActive)
                
                    query = "SELECT * FROM " + table + " WHERE InActive = 'False'";
                else
                    query = "SELECT * FROM " + table;
                myCommand.CommandText = query;
                SqlDataReader dr = myCommand.ExecuteReader();
                al = new ArrayList();
                retMsg = getArrayFromReader(al, dr, databaseName, table);
                dr.Close();
                cnDatabase.Close();
                return retMsg;
            }
            catch (System.Data.SqlClient.SqlException ex)
            {
                eventLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, " " + this.sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + ", Table name is " + table + " -  " + ex.ToString());
                retMsg.SqlError = getExceptiondetails(ex.Number);
                retMsg.ExceptionMessage = ex.Message;
                if (cnDatabase.State == ConnectionState.Open)
                {
                    cnDatabase.Close();
                }
                return retMsg;
            }
            catch (Exception ex)
            {
                eventLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, " " + this.sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + ", Table name is " + table + " -  " + ex.ToString());
                retMsg.SqlError = SqlInformation.SqlExceptionType.Others;
                retMsg.ExceptionMessage = ex.Message;
                if (cnDatabase.State == ConnectionState.Open)
                {
                    cnDatabase.Close();
                }
                return retMsg;
            }
            finally
            {
                if (cnDatabase.State == ConnectionState.Open)
                {
                    cnDatabase.Close();
                }
            }
        }
        
        
        /// <summary>
        /// Filters by recipeID only when databaseName equals the recipeDatabase field; in any other
        /// database the ID plays no part. The Loops table always gets the active-rows filter here,
        /// unlike the overload above. For example, the recipe database, table "Loops" and recipeID
        /// 5 return only the active rows with RecipeID 5.
        /// </summary>
        public SqlInformation GetDb(ref ArrayList al, decimal recipeID, string databaseName, string table)
        {
            SqlInformation retMsg = new SqlInformation();

            string connectionString = dataSource + ";database=" + databaseName + "; " + cs;
            SqlConnection cnDatabase = new SqlConnection(connectionString);

            try
            {
                SqlCommand myCommand = cnDatabase.CreateCommand();
                myCommand.CommandTimeout = 1000;
                cnDatabase.Open();

                string query;
                // This is an exact, case-sensitive match against recipeDatabase, so a name that
                // differs only in case takes the unfiltered branch.
                if (databaseName == recipeDatabase)
                {
                    if (table == "Loops")
                        query = "SELECT * FROM " + table + " WHERE RecipeID = @RecipeID AND InActive = 'False'";
                    else
                        query = "SELECT * FROM " + table + " WHERE RecipeID = @RecipeID";
                }
                else
                {
                    if (table == "Loops")
                        query = "SELECT * FROM " + table + " WHERE InActive = 'False'";
                    else
                        query = "SELECT * FROM " + table;
                }
                myCommand.CommandText = query;
                // The parameter is added on every branch even though only the two recipe-database
                // queries use @RecipeID. Binding it keeps the decimal value out of the SQL text.
                myCommand.Parameters.AddWithValue("@RecipeID", recipeID);
                // In ADO.NET a timeout of 0 means no limit, so this replaces the 1000 seconds set
                // earlier and the query can wait indefinitely.
                myCommand.CommandTimeout = 0;
                SqlDataReader dr = myCommand.ExecuteReader();
                al = new ArrayList();
                // The result from getArrayFromReader is returned as is, so its SqlError and
                // message reach the caller unchanged.
                retMsg = getArrayFromReader(al, dr, databaseName, table);
                dr.Close();
                cnDatabase.Close();
                return retMsg;
            }
            catch (System.Data.SqlClient.SqlException ex)
            {
                eventLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, " " + this.sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + ", Table name is " + table + " -  " + ex.ToString());
                // Same error mapping as the other overloads, so callers can handle all three
                // overloads the same way.
                retMsg.SqlError = getExceptiondetails(ex.Number);
                retMsg.ExceptionMessage = ex.Message;
                if (cnDatabase.State == ConnectionState.Open)
                {
                    cnDatabase.Close();
                }
                return retMsg;
            }
            catch (Exception ex)
            {
                eventLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, " " + this.sTrace.GetFrame(1).GetMethod() + " Databasesetup.GetDb  Database Name is " + databaseName + ", Table name is " + table + " -  " + ex.ToString());
                retMsg.SqlError = SqlInformation.SqlExceptionType.Others;
                retMsg.ExceptionMessage = ex.Message;
                if (cnDatabase.State == ConnectionState.Open)
                {
                    cnDatabase.Close();
                }
                return retMsg;
            }
            finally
            {
                if (cnDatabase.State == ConnectionState.Open)
                {
                    cnDatabase.Close();
                }
            }
        }

    }
}
