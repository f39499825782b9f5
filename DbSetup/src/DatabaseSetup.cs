/*
 * Inserts lists of configuration objects (loops, alarms, trends, equipment, programs, batches and
 * related records) into a named table of a local SQL Server database. The constructor picks the
 * server instance from the registry, and every insert call reuses that data source together with a
 * fixed credential fragment. AddRecipeToBatchDb opens one connection, picks the target table by
 * exact name, and sends one INSERT per list element with identity insert turned on, so the IDs
 * carried by the objects are written as they are. Every outcome, including failures, is returned
 * as a SqlInformation value rather than thrown, and each failure is also written to the event
 * logger.
 */
namespace DbSetup
{
    using System;
    using System.Data;
    using System.Data.SqlClient;
    using System.IO;
    using System.Reflection;
    using System.Diagnostics;
    using NbsEventLogger;
    using Microsoft.Win32;
    using System.Collections;
    using System.Windows.Forms;
    

    public partial class DatabaseSetup
    {
        #region Private Members

        #region Constants

        private const string recipeDatabase = "RecipeDatabase";

        #endregion

        #region Class Level Variables

        private Assembly _assembly = null;
        private System.IO.Stream _imageStream = null;
        private System.IO.StreamReader _textStreamReader = null;

        /// <summary>
        /// Default server part of every connection string, a local named instance; the constructor
        /// replaces it when the registry names another instance.
        /// </summary>
        private string dataSource = "Data Source=.\\SQLExpress";
        /// <summary>
        /// Credential fragment appended after the database name when a connection string is built,
        /// so every connection from this class uses the same login.
        /// </summary>
        private string cs = "uid = '<user>'; pwd = '<password>';";
      
        /// <summary>
        /// Receives the logger passed to the constructor; both catch blocks of AddRecipeToBatchDb
        /// and the constructor's own catch depend on it being set.
        /// </summary>
        private NBSEventLogger eventLogger; 
        /// <summary>
        /// Captured once, when the instance is built, so GetFrame(1) in the catch blocks names a
        /// frame from that moment, not the caller of the failing method.
        /// </summary>
        private StackTrace sTrace = new StackTrace();
        
        #endregion
        #endregion

        #region Public Members
        #region Constructor
        /// <summary>
        /// Stores the logger and reads the server instance name from the registry; any failure here
        /// is logged and the SQLExpress default stays in place.
        /// </summary>
        public DatabaseSetup(NBSEventLogger eventlogger)
        {
            try
            {
                // HKEY_LOCAL_MACHINE is the root for the database settings key opened below.
                RegistryKey registryKey = Registry.LocalMachine;
                // Assigned before the registry is touched so the catch block below can log any
                // registry failure.
                eventLogger = eventlogger;
                // The using statement's body is the whole if block, so the subkey handle is
                // released once the value has been read; a missing key leaves dataSource
                // unchanged.
                using (RegistryKey datInfo = registryKey.OpenSubKey("Software\\DorvoRia\\BioCommand\\Database"))
                if (datInfo != null)
                {
                    // The cast throws if DatabaseServer is stored as a non-string type; that lands
                    // in the catch and the default data source is kept.
                    string server = (string)datInfo.GetValue("DatabaseServer");
                    if (server != null)
                    {
                        // The instance is always taken on the local machine: a value of "MAIN"
                        // gives "Data Source=.\MAIN".
                        dataSource = "Data Source=.\\" + server;
                    }
                }        
            }
            catch (Exception er)
            {
                // Errors are logged only, so construction never fails because of registry
                // problems.
                eventLogger.LogEvent(NBSEventLogger.LogType.Error, NBSEventLogger.LogTargets.GetFile, " Databasesetup.DatabaseSetup " + er.ToString());
            }
        }

        #endregion
        #region Add-Modify-Remove Recipe-Batch
        #region Add
        /// <summary>
        /// Inserts every element of arrayList into the named table of databaseName and reports the
        /// outcome as SqlInformation: Success with the summed row count, TableNotFound for an
        /// unknown table name, a mapped type for SQL errors, or Others for any other exception.
        /// Elements must all be of the class that matches the table; a mismatched element makes the
        /// foreach cast throw, which is reported as Others. Rows are sent one at a time with no
        /// transaction, so rows inserted before a failure remain in the table.
        /// </summary>
        public SqlInformation AddRecipeToBatchDb(ArrayList arrayList, string databaseName, string table)
        {
            
            // Built outside the try, so an exception from parsing the connection string reaches
            // the caller instead of becoming a SqlInformation result. Example: databaseName
            // "Batch1" gives "Data Source=.\SQLExpress;database=Batch1; " followed by the
            // credential fragment.
            SqlConnection sqlcon = new SqlConnection(dataSource + ";database=" + databaseName + "; " + cs);
            SqlInformation sqlExp = new SqlInformation();
            try
            {
                // Running total of rows reported by each ExecuteNonQuery; stays 0 for an empty
                // list, which still returns Success.
                int sq = 0;
                // Index of the first parameter of the current row; every case resets it to 0 after
                // each row, so parameter names end in "0" and positional lookups start at index 0.
                int param = 0;
                string sqlString;
                SqlCommand sqlcom = new SqlCommand();
                sqlcom.Connection = sqlcon;
                // 1000 seconds per command, applied to every INSERT sent through this command
                // object.
                sqlcom.CommandTimeout = 1000;
                // Opened before the switch, so even the default branch opens a connection; the
                // finally block closes it.
                sqlcon.Open();

                // Matching is by exact, case-sensitive string; any other value falls to the
                // default branch.
                switch (table)
                {
                    // Each Loops element becomes one INSERT; InitialSetpoint and EquipmentID are
                    // sent as parameters so they can be NULL, while every other value is quoted
                    // text from SqlText.
                    case "Loops":
                        param = 0;
                        foreach (Loops loops in arrayList)
                        {
                            // SET IDENTITY_INSERT lets the explicit LoopID be written; SQL Server
                            // rejects it with an error if the table has no identity column, and
                            // the setting stays on for the rest of this session.
                            sqlString = "SET IDENTITY_INSERT Loops ON "
                              + "INSERT INTO Loops("
                              + "[LoopID],"
                              + "[UserName],"
                              + "[LoopName],"
                              + "[AliasName],"
                              + "[InitialSetpoint],"
                              + "[EquipmentID],"
                              + "[OPCServerTagIDSP],"
                              + "[OPCServerTagIDPV],"
                              + "[OPCServerTagIDOUT],"
                              + "[OPCServerTagIDMODE],"
                              + "[OPCServerTagIDUNITS],"
                              + "[InActive],"
                              + "[LoopShutdownable],"
                              + "[LoopShutdown],"
                              + "[OPCServerTagIDP],"
                              + "[OPCServerTagIDI],"
                              + "[OPCServerTagIDD],"
                              + "[OPCServerTagIDDB],"
                              + "[OPCServerTagIDCM],"
                              + "[OPCServerTagIDTotal],"
                              + "[OPCServerTagIDSPL],"
                              + "[OPCServerTagIDSPH],"
                              +  "[Unused1],"
                            + "[Unused2],"
                            + "[Unused3],"
                            + "[Unused4],"
                            + "[Unused5]) "

                             +"VALUES ( '" + SqlText(loops.LoopID) + "',"
                              + "'" + SqlText(loops.UserName) + "',"
                              + "'" + SqlText(loops.LoopName) + "',"
                              + "'" + SqlText(loops.AliasName) + "',"                            
                              + " @loop" + param + " ,"                         
                              + " @EquipmentID"+param+" ,"                        
                              + "'" + SqlText(loops.OPCServerTagSP) + "',"
                              + "'" + SqlText(loops.OPCServerTagPV) + "',"
                              + "'" + SqlText(loops.OPCServerTagOUT) + "',"
                              + "'" + SqlText(loops.OPCServerTagMODE) + "',"
                              + "'" + SqlText(loops.OPCServerTagUNITS) + "',"
                              + "'" + SqlText(loops.InActive.ToString()) + "',"
                              + "'" + SqlText(loops.LoopShutdownable.ToString()) + "',"
                              + "'" + SqlText(loops.LoopShutdown.ToString()) + "',"
                              + "'" + SqlText(loops.OPCServerTagProp) + "',"
                              + "'" + SqlText(loops.OPCServerTagIntegral) + "',"
                              + "'" + SqlText(loops.OpcServerTagDerivative) + "',"
                              + "'" + SqlText(loops.OPCServerTagDeadBand) + "',"
                              + "'" + SqlText(loops.OPCServerTagControlMode) + "',"
                              + "'" + SqlText(loops.OPCServerTagTotalizer) + "',"
                              + "'" + SqlText(loops.OPCServerTagSPL) + "',"
                              + "'" + SqlText(loops.OPCServerTagSPH) + "',"
                              + "'" + SqlText(loops.Unused1) + "',"
                              + "'" + SqlText(loops.Unused2) + "',"
                              + "'" + SqlText(loops.Unused3) + "',"
                              + "'" + SqlText(loops.Unused4) + "',"
                              + "'" + SqlText(loops.Unused5) + "') ";
                            // Reusing one SqlCommand keeps the same open connection and timeout;
                            // only the text and parameters change per row.
                            sqlcom.CommandText = sqlString;
                            
                             // With ADO.NET, a parameter whose Value is null is not sent at all
                             // and the statement fails, so the null checks below swap in DBNull to
                             // send an SQL NULL instead.
                             sqlcom.Parameters.Add(new SqlParameter("@loop" + param, loops.InitialSetpoint));
                             // Index param (0) is the @loop parameter added just above; the index
                             // order must follow the Add order.
                             if (loops.InitialSetpoint == null) 
                               sqlcom.Parameters[param].Value = Convert.DBNull;
                             sqlcom.Parameters.Add(new SqlParameter("@EquipmentID" + param, loops.EquipmentID));                                                      
                             if (loops.EquipmentID == null)
                                sqlcom.Parameters[param+1].Value = Convert.DBNull;

                             // Advances past the two parameters of this row, though the reset
                             // below returns it to 0 before the next row.
                             param = param + 2;
                             // Adds the count the server reports for this row's batch, normally
                             // one per inserted row.
                             sq = sq + sqlcom.ExecuteNonQuery();
                             // Cleared so the next row can add parameters with the same names
                             // without a duplicate-name error.
                             sqlcom.Parameters.Clear();
                             param = 0;
                        }
                        break;
                    // Each Email element becomes one INSERT with PortNumber as the only parameter,
                    // so only the port can be written as NULL.
                    case "Email":
                        param = 0;
                        foreach (Email email in arrayList)
                        {
                            // Text columns, including Password, are written as quoted values from
                            // SqlText.
                            sqlString = "SET IDENTITY_INSERT Email ON "
                            + "INSERT INTO Email("
                                + "[EmailID],"
                                + "[EmailTo],"
                                + "[SMTPServer],"
                                + "[UserName],"
                                + "[Password],"
                                + "[EmailFrom],"
                                + "[PortNumber],"
                                + "[Col1],"
                                +"[Col2])"
                        
                            + "Values ("
                                + "'" + SqlText(email.EmailID) + "',"
                                + "'" + SqlText(email.EmailTo) + "',"
                                + "'" + SqlText(email.SMTPServer) + "',"
                                + "'" + SqlText(email.UserName) + "',"
                                + "'" + SqlText(email.Password) + "',"
                                + "'" + SqlText(email.EmailFrom) + "' ,"
                                + " @PortNumber" + param + " , "
                                
                                + "'" + SqlText(email.Col1) + "',"
                                    + "'" + SqlText(email.Col2) + "') ";

                            sqlcom.CommandText = sqlString;

                            // Single parameter at index 0; a null PortNumber becomes DBNull
                            // through the check that follows.
                            sqlcom.Parameters.Add(new SqlParameter("@PortNumber" + param, email.PortNumber));
                            if (email.PortNumber == null) 
                                sqlcom.Parameters[param].Value = Convert.DBNull;
                            param = param + 1;
                            sq = sq + sqlcom.ExecuteNonQuery();
                            sqlcom.Parameters.Clear();
                            param = 0;
                        }
                        break;
                    // Each Equipment element becomes one INSERT; ConnectionID is the only
                    // parameterised column, the boolean flags are stored as their ToString text.
                    case "Equipment":
                        param = 0;
                        foreach (Equipment equipment in arrayList)
                        {
                            sqlString = "SET IDENTITY_INSERT Equipment ON " +
                            " INSERT INTO Equipment("
                                + "[EquipmentID],"
                                + "[EquipmentName],"
                                + "[UserName],"
                                + "[Description],"
                                + "[ConnectionID],"
                                + "[OPCServer],"
                                + "[CtrlVer],"
                                + "[Name],"
                                +"[Type],"
                                +"[Lock],"
                                +"[SoftVer],"
                                +"[DeviceLockable],"
                                +"[Locked]"
                            + ") VALUES ( '" + SqlText(equipment.EquipmentID) + "',"
                                            + "'" + SqlText(equipment.EquipmentName) + "' , "
                                            + "'" + SqlText(equipment.UserName) + "' , "
                                            + "'" + SqlText(equipment.Description) + "' , "
                                            + "@ConnectionID" + param + " , "
                                            + "'" + SqlText(equipment.OPCServerName) + "' , "
                                            + "'" + SqlText(equipment.CtrlVer) + "' , "
                                            + "'" + SqlText(equipment.Name) + "' , "
                                            + "'" + SqlText(equipment.Type) + "' , "
                                            + "'" + SqlText(equipment.Lock) + "' , "
                                            + "'" + SqlText(equipment.SoftVer) + "' , "
                                            + "'" + SqlText(equipment.DeviceLockable.ToString()) + "' , "
                                            + "'" + SqlText(equipment.Locked.ToString()) + "') ";
                            sqlcom.CommandText = sqlString;
                            // At index 0 because param is 0 here; the null check below depends on
                            // that.
                            sqlcom.Parameters.Add(new SqlParameter("@ConnectionID" + param, equipment.ConnectionID));
                            if (equipment.ConnectionID == null) 
                                sqlcom.Parameters[param].Value = Convert.DBNull;
                            // Executed before param is advanced, which makes no difference because
                            // the parameter is already bound and param is reset to 0 afterwards.
                            sq = sq + sqlcom.ExecuteNonQuery();
                            param = param + 1;
                            sqlcom.Parameters.Clear();
                            param = 0;
                        }
                        break;
                    // Each Trend element becomes one INSERT; DisplayHigh and DisplayLow are
                    // parameters at indexes 0 and 1 so either can be NULL.
                    case "Trend":
                        param = 0;
                        foreach (Trend trend in arrayList)
                        {
                            sqlString = "SET IDENTITY_INSERT Trend ON " +
                            " INSERT INTO Trend("
                                + "[RecordID],"
                                + "[TrendID],"
                                + "[TrendPos],"
                                + "[TrendViewName],"
                                + "[LoopID],"
                                + "[Param],"
                                + "[Format],"
                                + "[DisplayHigh],"
                                + "[DisplayLow],"
                                + "[StartTime],"
                                + "[EndTime],"
                                + "[Color]"
                            + ")VALUES ( '" + SqlText(trend.RecordID) + "' , "
                                        + "'" + SqlText(trend.TrendID) + "' , "
                                        + "'" + SqlText(trend.TrendPOS) + "' , "
                                        + "'" + SqlText(trend.TrendViewName) + "' , "
                                        + "'" + SqlText(trend.LoopID) + "' , "
                                        + "'" + SqlText(trend.Param) + "' , "
                                        + "'" + SqlText(trend.Format) + "' , "
                                        + "@DisplayHigh" + param + " ,"
                                        + "@DisplayLow" + param + " ,"
                                        + "'" + SqlText(trend.StartTime) + "' , "
                                        + "'" + SqlText(trend.EndTime) + "' , "
                                        + "'" + SqlText(trend.Color) + "') ";
                            sqlcom.CommandText = sqlString;
                            // The Add order sets the indexes: DisplayHigh is 0 and DisplayLow is
                            // 1, matching the checks that follow.
                            sqlcom.Parameters.Add(new SqlParameter("@DisplayHigh" + param, trend.DisplayHigh));
                            if (trend.DisplayHigh == null)
                                sqlcom.Parameters[param].Value = Convert.DBNull;
                            sqlcom.Parameters.Add(new SqlParameter("@DisplayLow" + param, trend.DisplayLow));
                            if (trend.DisplayLow == null)
                                sqlcom.Parameters[param + 1].Value = Convert.DBNull;
                            param = param + 2;
                            sq = sq + sqlcom.ExecuteNonQuery();
                            sqlcom.Parameters.Clear();
                            param = 0;
                        }
                        break;
                    // Each Alarm element becomes one INSERT with the four limits sent as
                    // parameters so any of them can be NULL.
                    case "Alarm":
                        param = 0;
                        foreach (Alarm alarm in arrayList)
                        {
                            sqlString = "SET IDENTITY_INSERT Alarm ON "
                            + "INSERT INTO Alarm("
                                + "[AlarmID],"
                                + "[LoopID],"
                                + "[Type],"
                                + "[LoLoLim],"
                                + "[LoLim]," 
                                + "[HiLim],"
                                + "[HiHiLim],"
                                + "[LoShutdownlist],"
                                + "[HiShutdownlist],"
                                + "[Priority],"
                                + "[Enable],"
                                + "[Audible],"
                                + "[UserName]"
                            + ") VALUES ( '" + SqlText(alarm.AlarmID) + "',"
                                            + "'" + SqlText(alarm.LoopID) + "' , "
                                            + "'" + SqlText(alarm.Type) + "' , "
                                            + "@LoLoLim" + param + " , "
                                            + "@LoLim" + param + " ,"
                                            + "@HiLim" + param + " , "
                                            + "@HiHiLim" + param + " , "
                                            + "'" + SqlText(alarm.LoShutDownList) + "' , "
                                            + "'" + SqlText(alarm.HiShutDownList) + "' , "
                                            + "'" + SqlText(alarm.Priority) + "' , "
                                            + "'" + SqlText(alarm.Enable.ToString()) + "' , "
                                            + "'" + SqlText(alarm.Audible.ToString()) + "' , "
                                            + "'" + SqlText(alarm.UserName) + "') ";
                            sqlcom.CommandText = sqlString;
                            // Parameters bind by name, so their order in the SQL text does not
                            // matter, but the indexes used below follow this Add order: LoLoLim 0,
                            // LoLim 1, HiHiLim 2, HiLim 3.
                            sqlcom.Parameters.Add(new SqlParameter("@LoLoLim" + param, alarm.LoLoLim));
                            sqlcom.Parameters.Add(new SqlParameter("@LoLim" + param, alarm.LoLim));
                            sqlcom.Parameters.Add(new SqlParameter("@HiHiLim" + param, alarm.HiHiLim));
                            sqlcom.Parameters.Add(new SqlParameter("@HiLim" + param, alarm.HiLim));
                            // Each check uses the index that matches the Add order above; HiHiLim
                            // is index 2 even though HiLim comes first in the VALUES list.
                            if (alarm.LoLoLim == null) 
                                sqlcom.Parameters[param].Value = Convert.DBNull;
                            if (alarm.LoLim == null) 
                                sqlcom.Parameters[param + 1].Value = Convert.DBNull;
                            if (alarm.HiHiLim == null) 
                                sqlcom.Parameters[param + 2].Value = Convert.DBNull;
                            if (alarm.HiLim == null) 
                                sqlcom.Parameters[param + 3].Value = Convert.DBNull;
                            // Four parameters were used by this row; the value is discarded by the
                            // reset to 0 after Clear.
                            param = param + 4;
                            sq = sq + sqlcom.ExecuteNonQuery();
                            sqlcom.Parameters.Clear();
                            param = 0;
                        }
                        break;
                    // Each Synoptic element becomes one INSERT; LoopID, DisplayHigh and DisplayLow
                    // are parameters so they can be NULL, and the coordinates are written as
                    // quoted text.
                    case "Synoptic":
                        param = 0;
                        foreach (Synoptic synoptic in arrayList)
                        {
                            sqlString = "SET IDENTITY_INSERT Synoptic ON "
                            + "INSERT INTO Synoptic("
                                + "[RecordID],"
                                + "[SynopticID],"
                                + "[SynopticViewName],"
                                + "[Element],"
                                + "[LoopID],"
                                + "[Param],"
                                + "[Format],"
                                + "[X1],"
                                + "[Y1],"
                                + "[X2],"
                                + "[Y2],"
                                + "[DisplayHigh],"
                                + "[DisplayLow],"
                                + "[Color],"
                                + "[UserName]"
                            + ") VALUES ( '" + SqlText(synoptic.RecordID) + "' , "
                                            + "'" + SqlText(synoptic.SynopticID) + "' , "
                                            + "'" + SqlText(synoptic.SynopticViewName) + "' , "
                                            + "'" + SqlText(synoptic.Element) + "' , "
                                            + "@loopID" + param + ","
                                            + "'" + SqlText(synoptic.Param) + "' , "
                                            + "'" + SqlText(synoptic.Format) + "' , "
                                            + "'" + SqlText(synoptic.X1) + "' , "
                                            + "'" + SqlText(synoptic.Y1) + "' , "
                                            + "'" + SqlText(synoptic.X2) + "' , "
                                            + "'" + SqlText(synoptic.Y2) + "' , "
                                            + "@DisplayHigh" + param + " ,"
                                            + "@DisplayLow" + param + " ,"
                                            + "'" + SqlText(synoptic.Color) + "' , "
                                            + "'" + SqlText(synoptic.UserName) + "') ";
                            sqlcom.CommandText = sqlString;
                            // Indexes follow the Add order: @loopID is 0, @DisplayHigh is 1,
                            // @DisplayLow is 2.
                            sqlcom.Parameters.Add(new SqlParameter("@loopID" + param, synoptic.LoopID));
                            if (synoptic.LoopID == null)
                                sqlcom.Parameters[param].Value = Convert.DBNull;
                            sqlcom.Parameters.Add(new SqlParameter("@DisplayHigh" + param, synoptic.DisplayHigh));
                            if (synoptic.DisplayHigh == null)
                                sqlcom.Parameters[param + 1].Value = Convert.DBNull;
                            sqlcom.Parameters.Add(new SqlParameter("@DisplayLow" + param, synoptic.DisplayLow));
                            if (synoptic.DisplayLow == null)
                                sqlcom.Parameters[param + 2].Value = Convert.DBNull;           
                            param = param + 3;
                            sq = sq + sqlcom.ExecuteNonQuery();
                            sqlcom.Parameters.Clear();
                            param = 0;
                        }
                        break;
                    // Each Program element becomes one INSERT with seven parameterised values so
                    // loop IDs, inputs and Value can be NULL; the remaining columns are quoted
                    // text.
                    case "Program":
                        param = 0; 
                        foreach (Program program in arrayList)
                        {
                            sqlString = "SET IDENTITY_INSERT Program ON "
                            + "INSERT INTO Program("
                            + "[RecordID],"
                            + "[ProgramID],"
                            + "[ProgramViewName],"
                            + "[Element],"
                            + "[LoopID1],"
                            + "[LoopID2],"
                            + "[Param1],"
                            + "[Param2]," 
                            + "[X1],"
                            + "[Y1],"
                            + "[X2],"
                            + "[Y2],"
                            + "[Input1],"
                            + "[Input2],"
                            + "[Input3],"
                            + "[Input4],"
                            + "[Active],"
                            + "[Value],"
                            + "[ProgramText],"
                            + "[Comments],"
                            +"[ErrorText]) "
                            + "VALUES ( '"
                                        + SqlText(program.RecordID) + "',"
                                        + "'" + SqlText(program.ProgramID) + "' , "
                                        + "'" + SqlText(program.ProgramViewName) + "' , "
                                        + "'" + SqlText(program.Element) + "' ,"
                                        + "@LoopID1" + param + ","                                        
                                        + "@LoopID2" + param + ", "                                        
                                        + "'" + SqlText(program.Param1) + "' , "
                                        + "'" + SqlText(program.Param2) + "' , "
                                        + "'" + SqlText(program.X1) + "' , "
                                        + "'" + SqlText(program.Y1) + "' , "
                                        + "'" + SqlText(program.X2) + "' , "
                                        + "'" + SqlText(program.Y2) + "' ,"
                                        + "@Input1" + param + ","
                                        + "@Input2" + param + ","
                                        + "@Input3" + param + ","
                                        + "@Input4" + param + ", "
                                        + "'" + SqlText(program.Active.ToString()) + "' ,"
                                        + "@Value" + param + ", "
                                        + "'" + SqlText(program.ProgramText) + "' , "
                                        + "'" + SqlText(program.Comments) + "' , "
                                        + "'" + SqlText(program.ErrorText) + "') ";
                            sqlcom.CommandText = sqlString;
                            // Seven parameters are added in a fixed order, LoopID1, LoopID2,
                            // Input1 to Input4, then Value, giving indexes 0 to 6 for the null
                            // checks.
                            sqlcom.Parameters.Add(new SqlParameter("@LoopID1" + param, program.LoopID1));                            
                            if (program.LoopID1 == null) 
                                sqlcom.Parameters[param].Value = Convert.DBNull;
                            sqlcom.Parameters.Add(new SqlParameter("@LoopID2" + param, program.LoopID2));
                            if (program.LoopID2 == null) 
                                sqlcom.Parameters[param + 1].Value = Convert.DBNull;
                            sqlcom.Parameters.Add(new SqlParameter("@Input1" + param, program.Input1));
                            if (program.Input1 == null) 
                                sqlcom.Parameters[param + 2].Value = Convert.DBNull;
                            sqlcom.Parameters.Add(new SqlParameter("@Input2" + param, program.Input2));
                            if (program.Input2 == null) 
                                sqlcom.Parameters[param + 3].Value = Convert.DBNull;
                            sqlcom.Parameters.Add(new SqlParameter("@Input3" + param, program.Input3));
                            if (program.Input3 == null) 
                                sqlcom.Parameters[param + 4].Value = Convert.DBNull;
                            sqlcom.Parameters.Add(new SqlParameter("@Input4" + param, program.Input4));
                            if (program.Input4 == null)
                                sqlcom.Parameters[param + 5].Value = Convert.DBNull;
                            sqlcom.Parameters.Add(new SqlParameter("@Value" + param, program.Value));
                            if (program.Value == null) 
                                sqlcom.Parameters[param + 6].Value = Convert.DBNull;
                            
                            // Moves past this row's seven parameters; reset to 0 below after the
                            // collection is cleared.
                            param = param + 7;
                            sq = sq + sqlcom.ExecuteNonQuery();
                            sqlcom.Parameters.Clear();
                            param = 0;
                        }
                        break;
                   // Each Batch element becomes one INSERT; DataLogInterval is the only parameter,
                   // and DateTime and DisplayDecimalHours are written as quoted text.
                   case "Batch":
                        param = 0;
                        foreach (Batch batch in arrayList)
                        {
                            sqlString = "SET IDENTITY_INSERT Batch ON "
                            + "INSERT INTO Batch("
                                + "[BatchID],"
                                + "[BatchName],"
                                + "[Description],"
                                + "[RecipeID],"
                                + "[DataLogInterval],"
                                + "[Owner],"
                                + "[DateTime],"
                                + "[DisplayDecimalHours]) "
                            + "VALUES ( '" + SqlText(batch.BatchID) + "',"
                                          + "'" + SqlText(batch.BatchName) + "' , "
                                          + "'" + SqlText(batch.Description) + "' , "
                                          + "'" + SqlText(batch.RecipeID) + "', "
                                          + "@DataLogInterval" + param + " ,"
                                          + "'" + SqlText(batch.Owner) + "' , "
                                          + "'" + SqlText(batch.DateTime) + "' , '"
                                          + SqlText(batch.DisplayDecimalHours.ToString()) + "') ";
                            sqlcom.CommandText = sqlString;
                            // Index 0 because param is 0 here; a null interval is replaced with
                            // DBNull.
                            sqlcom.Parameters.Add(new SqlParameter("@DataLogInterval" + param, batch.DataLogInterval));
                            if (batch.DataLogInterval == null)
                                sqlcom.Parameters[param].Value = Convert.DBNull;
                            param = param + 1;
                            sq = sq + sqlcom.ExecuteNonQuery();
                            sqlcom.Parameters.Clear();
                            param = 0;
                        }
                        break;
                    // Each Security element becomes one INSERT built entirely from quoted text, so
                    // no column here can be written as NULL.
                    case "Security":
                      param = 0;
                        foreach (Security security in arrayList)
                        {
                            sqlString = "SET IDENTITY_INSERT Security ON "
                            + "INSERT INTO Security("
                                + "[SecurityID],"
                                + "[UserName],"
                                + "[AccessLevel]) "
                            + "VALUES ( '" + SqlText(security.SecurityID) + "',"
                                          + "'" + SqlText(security.UserName) + "' , "
                                          + "'" + SqlText(security.AccessLevel) + "') ";
                            // No parameters are added for this table, so the Clear below has
                            // nothing to remove.
                            sqlcom.CommandText = sqlString;
                            sq = sq + sqlcom.ExecuteNonQuery();
                            sqlcom.Parameters.Clear();
                            param = 0;
                        }
                        break;

              
                      // Each BatchView element becomes one INSERT of five quoted IDs, with no
                      // parameters.
                      case "BatchView":
                        param = 0;
                        foreach (BatchView batchView in arrayList)
                        {
                            sqlString = "SET IDENTITY_INSERT BatchView ON "
                            + "INSERT INTO BatchView("
                                + "[BatchViewID],"
                                + "[ProgramID],"
                                + "[SynopticID],"
                                + "[TrendID],"
                                + "[AlarmID]) "
                            + "VALUES ( '" 
                                          + SqlText(batchView.BatchViewID) + "',"
                                          + "'" + SqlText(batchView.ProgramID) + "','"
                                          + SqlText(batchView.SynopticID) + "' , "                                         
                                          + "'" + SqlText(batchView.TrendID) + "' , "
                                          + "'" + SqlText(batchView.AlarmID) + "') ";
                            // Same accumulation as the other tables, so a mixed run returns the
                            // total over all rows sent.
                            sqlcom.CommandText = sqlString;
                            sq = sq + sqlcom.ExecuteNonQuery();
                            sqlcom.Parameters.Clear();
                            param = 0;
                        }
                        break;
                    // Unknown table name: returns TableNotFound with zero rows; the early return
                    // still runs the finally block, which closes the connection opened above.
                    default:
                        sqlExp.SqlError = SqlInformation.SqlExceptionType.TableNotFound;
                        return sqlExp;
                }

                // Normal path closes here; the finally block checks State first, so it does not
                // close a second time.
                sqlcon.Close();
                sqlExp.SqlError = SqlInformation.SqlExceptionType.Success;
                sqlExp.NumberofRowsEffected = sq;
                return sqlExp;

            }
            catch (SqlException er)
            {
                // Logs the captured frame's method, the database and table names and the full
                // exception text.
                eventLogger.LogEvent(NBSEventLogger.LogType.Error, NBSEventLogger.LogTargets.GetFile, " " +
                    sTrace.GetFrame(1).GetMethod() + " Databasesetup.AddRecipeToBatchDb  " + "Database Name is " + 
                    databaseName + ", Table name is " + table + " -  " + er.ToString());
                // The SQL Server error number is turned into a SqlExceptionType by
                // getExceptiondetails, and the message is kept for the caller.
                sqlExp.SqlError = getExceptiondetails(er.Number);
                sqlExp.ExceptionMessage = er.Message;
                // Closed here as well as in finally; the State check avoids a second close.
                if (sqlcon.State == ConnectionState.Open)
                {
                    sqlcon.Close();
                }
                return sqlExp;
            }
            catch (System.Exception er)
            {
                // Non-SQL failures, such as an element of the wrong class for the chosen table,
                // are logged with the same details.
                eventLogger.LogEvent(NBSEventLogger.LogType.Error, NBSEventLogger.LogTargets.GetFile, " " +
                     sTrace.GetFrame(1).GetMethod() + " Databasesetup.AddRecipeToBatchDb  " + "Database Name is " +
                     databaseName + ", Table name is " + table + " -  " + er.ToString());
                // Every exception that is not a SqlException is reported as Others.
                sqlExp.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlExp.ExceptionMessage = er.Message;
                if (sqlcon.State == ConnectionState.Open)
                {
                    sqlcon.Close();
                }
                return sqlExp;
            }
            finally
            {
                // Runs on every exit, including the default branch's early return and both catch
                // blocks, so the connection is never left open.
                if (sqlcon.State == ConnectionState.Open)
                {
                    sqlcon.Close();
                }
            }
        }

        #endregion       
      } 
        #endregion
    #endregion
}
