/*
 * Inserts rows into SQL Server tables from an ArrayList of row objects, picking the INSERT layout
 * by the table name passed in. AddDb opens one SqlConnection to the named database and reuses one
 * SqlCommand for every element. For each element it builds an INSERT ... VALUES statement: text
 * values are inlined as quoted literals escaped by SqlText, and nullable values are bound as
 * SqlParameters whose nulls become DBNull. When the database name equals recipeDatabase, several
 * tables get an extra RecipeID value. Row counts are summed into the returned SqlInformation, and
 * failures inside the try are logged and returned as an error code rather than thrown.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.Timers;
using System.Data;
using System.Data.SqlClient;


using NbsEventLogger;


namespace DbSetup
{
    public partial class DatabaseSetup
    {

        /// <summary>
        /// Adds one row of data to a table with the exception of Table called GlobalVariables.
        /// GlobalVariables is a single row of 16 possible double values.
        /// </summary>
        /// <param name="arrayList">Arraylist of type table class</param>
        /// <param name="databaseName">string value of the database name to add row to</param>
        /// <param name="table">Name of the table</param>
        /// <returns>An object of type SqlInformation</returns>
        /// 
        /// <remarks>
        /// AddDb(arrayList, "NBSProcess" , "Loops")  -  Adds the contents of a Loops table class one item at a time 
        ///                                              (Ie Email e = new Email()  AddDb(arrayList,"","Email")  or 
        ///                                              individually Loops l1 = new Loops();  AddDb(arrayList,"","Loops") 
        /// 
        /// AddDb(arrayList, "" , "GlobalVariables")  -   Adds a row to the single row table GlobalVariables ie
        ///                                              AddDb(arrayList,"","GlobalVariables") 
        /// </remarks>
        public SqlInformation AddDb(System.Collections.ArrayList arrayList, string databaseName, string table)
        {
            // Index base for this row's parameters, and also the numeric suffix appended to every
            // parameter name. Each case sets it back to 0 after a row executes, so every row's SQL
            // uses names such as @loop0 and @EquipmentID0. The index arithmetic below therefore
            // resolves against a Parameters collection that holds only the current row's entries,
            // starting at index 0.
            int ParameterCole = 0;
            // Holds the INSERT text for the current element. Every case assigns it before copying
            // it into CommandText, so it is never read unassigned.
            string strSQL;
            
            // Returned from every path inside the try. NumberofRowsEffected grows by one
            // ExecuteNonQuery result per row, and SqlError and ExceptionMessage are set once the
            // outcome is known. Because the count is updated after each row, a failure part way
            // through a list returns the number of rows already inserted before the failing one.
            SqlInformation sqlInformation = new SqlInformation();   //Current SqlInformation

            // The connection string is dataSource, then a database clause naming databaseName,
            // then cs. This constructor runs outside the try, so an exception it raises for a
            // malformed connection string reaches the caller directly instead of being turned into
            // a SqlInformation result.
            SqlConnection OpenConnection = new SqlConnection(dataSource + ";database=" + databaseName + "; "+cs);

            // Everything that talks to the server sits in this try. The two catch blocks turn
            // failures into SqlInformation values, and the finally block closes the connection if
            // any path leaves it open.
            try
            {
                // One command object serves every row of the call. Each row replaces CommandText
                // and rebuilds the Parameters collection, which is why each parameterised case
                // clears the collection after executing.
                SqlCommand SQLAddCommand = new SqlCommand();

                SQLAddCommand.Connection = OpenConnection;
                // CommandTimeout is measured in seconds, so each single-row INSERT may run for up
                // to 1000 seconds. When that limit is hit, SqlClient throws a SqlException, which
                // the first catch handles like any other server error.
                SQLAddCommand.CommandTimeout = 1000;
                             
                // The connection opens before the switch, so an unknown table name still opens a
                // connection before the default case returns. If opening fails, the SqlException
                // goes to the first catch and no row is attempted.
                OpenConnection.Open();    

                //Add the data according to what table is passed.
                switch (table)
                {
                    // Every case follows one pattern: cast each element to the row class, build
                    // INSERT INTO table VALUES (...) with no column list, bind nullable values,
                    // execute, and add the count. With no column list, the values must match the
                    // table's columns in order and number. An element of another type makes the
                    // foreach cast throw InvalidCastException, which the general catch reports as
                    // Others. The table text in the SQL is always the case label that matched.
                    case "Loops":
                        
                        // Reset before the loop so the first row's parameter names end in 0. The
                        // loop also resets it after each row.
                        ParameterCole = 0;
                        
                        // With an empty list the loop body never runs, so the call inserts nothing
                        // and still reports Success with a count of 0. A null list throws
                        // NullReferenceException at the foreach and is reported as Others. This
                        // holds for every case below.
                        foreach (Loops l1 in arrayList)
                        {

                            // The == comparison on strings is ordinal and case-sensitive. The
                            // longer statement is only built when databaseName matches
                            // recipeDatabase character for character; any other spelling takes the
                            // shorter one.
                            if (databaseName == recipeDatabase)   // Recipe Database has extra field
                            {
                                // Recipe layout with 27 values. RecipeID is placed directly after
                                // LoopShutdown and before the OPC tag columns, not at the end as
                                // in the other tables. Text values pass through SqlText, so a null
                                // there becomes an empty string literal rather than SQL NULL.
                                // InitialSetpoint and EquipmentID are the only values sent as
                                // parameters.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(l1.UserName) +
                                           "','" + SqlText(l1.LoopName) + "','" + SqlText(l1.AliasName) + "',  @loop" + ParameterCole + " , @EquipmentID" + ParameterCole + " ,'" +
                                          SqlText(l1.OPCServerTagSP) + "','" + SqlText(l1.OPCServerTagPV) + "','" + SqlText(l1.OPCServerTagOUT) + "','" + SqlText(l1.OPCServerTagMODE) + "','" +
                                          SqlText(l1.OPCServerTagUNITS) +
                                          "','" + l1.InActive.ToString() + "','" +
                                          //loopshutdown is done in a different way as initial setpoint.  Initial setpoint through a BindParameter is very slow.   
                                          //0= true 1 = false -1 means not in database.
                                          l1.LoopShutdownable.ToString() + "','" + l1.LoopShutdown.ToString() + "','" + SqlText(l1.RecipeID) +   //RecipeID inherited from SqlTable Class
                                          "','" + SqlText(l1.OPCServerTagProp) + "','" + SqlText(l1.OPCServerTagIntegral) + "','" +
                                          SqlText(l1.OpcServerTagDerivative) + "','" + SqlText(l1.OPCServerTagDeadBand) + "','" + SqlText(l1.OPCServerTagControlMode) + "','" +
                                          SqlText(l1.OPCServerTagTotalizer) + "','" + SqlText(l1.OPCServerTagSPL) + "','" + SqlText(l1.OPCServerTagSPH) + "','" +
                                           SqlText(l1.Unused1) + "','" + SqlText(l1.Unused2) + "','" + SqlText(l1.Unused3) + "','" + SqlText(l1.Unused4) + "','" + SqlText(l1.Unused5) +
                                           "') ";
                            }
                            else         //No Extra Field
                            {
                                // Non-recipe layout with 26 values, the same sequence without
                                // RecipeID. InActive, LoopShutdownable and LoopShutdown are
                                // written with ToString inside quotes and do not pass through
                                // SqlText, so their text goes into the statement exactly as
                                // ToString produces it.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(l1.UserName) +
                                          "','" + SqlText(l1.LoopName) + "','" + SqlText(l1.AliasName) + "',  @loop" + ParameterCole + " , @EquipmentID" + ParameterCole + " ,'" +
                                          SqlText(l1.OPCServerTagSP) + "','" + SqlText(l1.OPCServerTagPV) + "','" + SqlText(l1.OPCServerTagOUT) + "','" + SqlText(l1.OPCServerTagMODE) + "','" +
                                          SqlText(l1.OPCServerTagUNITS) +
                                          "','" + l1.InActive.ToString() + "','" +
                                          //loopshutdown is done in a different way as initial setpoint.  Initial setpoint through a BindParameter is very slow.   
                                          //0= true 1 = false -1 means not in database.
                                          l1.LoopShutdownable.ToString() + "','" + l1.LoopShutdown.ToString() +
                                          "','" + SqlText(l1.OPCServerTagProp) + "','" + SqlText(l1.OPCServerTagIntegral) + "','" +
                                          SqlText(l1.OpcServerTagDerivative) + "','" + SqlText(l1.OPCServerTagDeadBand) + "','" + SqlText(l1.OPCServerTagControlMode) + "','" +
                                          SqlText(l1.OPCServerTagTotalizer) + "','" + SqlText(l1.OPCServerTagSPL) + "','" + SqlText(l1.OPCServerTagSPH) + "','" +
                                           SqlText(l1.Unused1) + "','" + SqlText(l1.Unused2) + "','" + SqlText(l1.Unused3) + "','" + SqlText(l1.Unused4) + "','" + SqlText(l1.Unused5) +
                                         "') ";
                            }

                            // The command text is replaced for each row. The parameters added next
                            // must exist before ExecuteNonQuery so that each placeholder in the
                            // text finds a matching entry.
                            SQLAddCommand.CommandText = strSQL;

                            // With ParameterCole at 0, this adds @loop0 at index 0, the same name
                            // written into the statement above.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@loop" + ParameterCole, l1.InitialSetpoint));

                            // SqlClient treats a parameter whose Value is null as not supplied. A
                            // missing setpoint is therefore swapped for DBNull so the row stores
                            // SQL NULL. Index ParameterCole addresses the @loop parameter added
                            // just before.
                            if (l1.InitialSetpoint == null)
                                SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;

                            // Added second, so it sits at index ParameterCole + 1. The null check
                            // below depends on this order of Add calls.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@EquipmentID" + ParameterCole, l1.EquipmentID));

                            // A null EquipmentID is stored as SQL NULL through DBNull, for the
                            // same reason as the setpoint.
                            if (l1.EquipmentID == null)
                                SQLAddCommand.Parameters[ParameterCole+1].Value = Convert.DBNull;

                            // Moves the base past this row's two parameters. The reset after
                            // execution returns it to 0 before the next row names anything.
                            ParameterCole += 2;

                            // For a single-row INSERT, ExecuteNonQuery normally returns 1, and the
                            // running sum becomes NumberofRowsEffected. No transaction is opened
                            // in this method, so each statement stands alone, and rows inserted
                            // before a later failure are not rolled back here.
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            // The next row adds parameters with the same names at the same
                            // indexes. Without this Clear, the collection would keep this row's
                            // entries at indexes 0 and 1, and the next row's DBNull substitutions
                            // would land on them instead of on the new ones.
                            SQLAddCommand.Parameters.Clear();
                            // Together with Clear, this keeps the rule that each row starts with
                            // an empty collection and a zero base.
                            ParameterCole = 0;
                        }
                        break;

                  //**************************************************************************************************************************************//

                    case "Email":                    
                        ParameterCole = 0;
                        
                        // Each Email element becomes one row. PortNumber is the only bound value;
                        // EmailTo, SMTPServer, UserName, Password, EmailFrom, Col1 and Col2 are
                        // escaped literals.
                        foreach (Email e in arrayList)
                        {

                            // Same ordinal comparison as in Loops. Only an exact match adds
                            // RecipeID as the ninth and last value.
                            if (databaseName == recipeDatabase)   // Recipe Database has extra field
                            {
                                strSQL = "INSERT INTO " + table + " Values ( '" + SqlText(e.EmailTo) +
                                        "','" + SqlText(e.SMTPServer) + "','" + SqlText(e.UserName) + "','" +
                                        SqlText(e.Password) + "','" + SqlText(e.EmailFrom) + "' , @PortNumber" + ParameterCole + " , '" +
                                        SqlText(e.Col1) + "','" + SqlText(e.Col2) + "','" + SqlText(e.RecipeID) + "') ";
                            }
                            else         //No Extra Field
                            {
                                // Eight values without the recipe column, ending at Col2. They
                                // must line up with the table's column order.
                                strSQL = "INSERT INTO " + table + " Values ( '" + SqlText(e.EmailTo) +
                                        "','" + SqlText(e.SMTPServer) + "','" + SqlText(e.UserName) + "','" +
                                        SqlText(e.Password) + "','" + SqlText(e.EmailFrom) + "' , @PortNumber" + ParameterCole + " , '" +
                                        SqlText(e.Col1) + "','" + SqlText(e.Col2) + "') ";
                            }

                            SQLAddCommand.CommandText = strSQL;

                            // Adds @PortNumber0 at index 0, matching the placeholder between
                            // EmailFrom and Col1.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@PortNumber" + ParameterCole, e.PortNumber));

                            // The literal index 0 equals ParameterCole here, because the
                            // collection was cleared and the base reset after the previous row.
                            if (e.PortNumber == null)
                                SQLAddCommand.Parameters[0].Value = Convert.DBNull;

                            ParameterCole++;

                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            SQLAddCommand.Parameters.Clear();
                            // Clear and reset leave the command ready for the next element's fresh
                            // parameter.
                            ParameterCole = 0;
                        }
                        break;

                   //**************************************************************************************************************************************//

                    case "Equipment":

                        ParameterCole = 0;
                        
                        // Equipment rows bind only ConnectionID. DeviceLockable and Locked are
                        // written as ToString text inside quotes, and the remaining text values go
                        // through SqlText.
                        foreach (Equipment eq in arrayList)
                        {
                            if (databaseName == recipeDatabase)
                            {
                                // Recipe layout: twelve values from EquipmentName through Locked,
                                // then RecipeID as the thirteenth.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(eq.EquipmentName) +
                                          "' , '" + SqlText(eq.UserName) + "' , '" + SqlText(eq.Description) + "' , @ConnectionID" + ParameterCole + " , '" + SqlText(eq.OPCServerName) +
                                          "' , '" + SqlText(eq.CtrlVer) + "' , '" + SqlText(eq.Name) + "' , '" + SqlText(eq.Type) + "' , '" + SqlText(eq.Lock) + "' , '" + SqlText(eq.SoftVer) + "' , '" +
                                           eq.DeviceLockable.ToString() + "' , '" + eq.Locked.ToString() + "' , '" + SqlText(eq.RecipeID) + "') ";
                            }
                            else
                            {
                                // The same twelve values without RecipeID. ConnectionID stays in
                                // fourth position as @ConnectionID0.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(eq.EquipmentName) +
                                         "' , '" + SqlText(eq.UserName) + "' , '" + SqlText(eq.Description) + "', @ConnectionID" + ParameterCole + "  , '" + SqlText(eq.OPCServerName) +
                                          "' , '" + SqlText(eq.CtrlVer) + "' , '" + SqlText(eq.Name) + "' , '" + SqlText(eq.Type) + "' , '" + SqlText(eq.Lock) + "' , '" + SqlText(eq.SoftVer) + "' , '" +
                                          eq.DeviceLockable.ToString() + "' , '" + eq.Locked.ToString() + "') ";
                            }

                            SQLAddCommand.CommandText = strSQL;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@ConnectionID" + ParameterCole, eq.ConnectionID));

                            // A null ConnectionID becomes DBNull, so the column stores SQL NULL
                            // instead of the parameter being treated as not supplied.
                            if (eq.ConnectionID == null)
                                SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;

                            // Here the base advances after execution rather than before. Since it
                            // is reset to 0 right after, the order has no effect on the SQL text
                            // or on the indexes used.
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();
                            
                            ParameterCole++;

                            SQLAddCommand.Parameters.Clear();
                            ParameterCole = 0;
                        }

                        break;

                //**************************************************************************************************************************************//

                    case "Trend":                    
                        ParameterCole = 0;
                        
                        // Trend rows bind DisplayHigh and DisplayLow. StartTime, EndTime, Color
                        // and the identifiers are inlined through SqlText, so a null among them
                        // becomes '' rather than NULL.
                        foreach (Trend t in arrayList)
                        {

                            if (databaseName == recipeDatabase)
                            {
                                // Recipe layout: eleven values from TrendID through Color, then
                                // RecipeID as the twelfth.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(t.TrendID) + "' , '" + SqlText(t.TrendPOS) + "' , '" + SqlText(t.TrendViewName) +
                                          "' , '" + SqlText(t.LoopID) + "' , '" + SqlText(t.Param) + "' , '" + SqlText(t.Format) + "' , @DisplayHigh" + ParameterCole +
                                          " ,@DisplayLow" + ParameterCole + " ,'" + SqlText(t.StartTime) + "' , '" + SqlText(t.EndTime) + "' , '" + SqlText(t.Color) +
                                          "' , '" + SqlText(t.RecipeID) + "') ";
                            }
                            else
                            {
                                // Eleven values without RecipeID. The two display placeholders sit
                                // between Format and StartTime.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(t.TrendID) + "' , '" + SqlText(t.TrendPOS) + "' , '" + SqlText(t.TrendViewName) +
                                          "' , '" + SqlText(t.LoopID) + "' , '" + SqlText(t.Param) + "' , '" + SqlText(t.Format) + "' , @DisplayHigh" + ParameterCole +
                                          " ,@DisplayLow" + ParameterCole + " ,'" + SqlText(t.StartTime) + "' , '" + SqlText(t.EndTime) + "' , '" + SqlText(t.Color) +
                                          "') ";

                            }

                            SQLAddCommand.CommandText = strSQL;

                            // Example: with ParameterCole 0, the text holds @DisplayHigh0 and
                            // @DisplayLow0. These two Adds place them at indexes 0 and 1, which
                            // the null checks address as ParameterCole and ParameterCole + 1.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@DisplayHigh" + ParameterCole, t.DisplayHigh));
                            if (t.DisplayHigh == null)
                                SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;

                            // Must follow the DisplayHigh Add, or index ParameterCole + 1 would
                            // refer to the wrong parameter.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@DisplayLow" + ParameterCole, t.DisplayLow));
                            if (t.DisplayLow == null)
                                SQLAddCommand.Parameters[ParameterCole + 1].Value = Convert.DBNull;

                            ParameterCole += 2;

                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            SQLAddCommand.Parameters.Clear();
                            ParameterCole = 0;

                        }
                        break;

                  //**************************************************************************************************************************************//

                    case "Alarm":                      
                        ParameterCole = 0;

                        // Alarm rows bind the four limits. LoShutDownList, HiShutDownList,
                        // Priority and UserName are escaped literals, and Enable and Audible are
                        // ToString text.
                        foreach (Alarm al in arrayList)
                        {
                            if (databaseName == recipeDatabase)
                            {
                                // Recipe layout: twelve values ending with UserName, then RecipeID
                                // as the thirteenth.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(al.LoopID) + "' , '" + SqlText(al.Type) +
                                        "' , @LoLoLim" + ParameterCole + " , @LoLim" + ParameterCole + " ,@HiHiLim" + ParameterCole +
                                        ", @HiLim" + ParameterCole + " , '" + SqlText(al.LoShutDownList) + "' , '" + SqlText(al.HiShutDownList) +
                                        "' , '" + SqlText(al.Priority) + "' , '" + al.Enable.ToString() + "' , '" + al.Audible.ToString() +
                                        "' , '" + SqlText(al.UserName) + "','" + SqlText(al.RecipeID) + "') ";
                            }
                            else
                            {
                                // Twelve values without RecipeID. The limits occupy positions
                                // three to six in the order LoLoLim, LoLim, HiHiLim, HiLim.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(al.LoopID) + "' , '" + SqlText(al.Type) +
                                        "' , @LoLoLim" + ParameterCole + " , @LoLim" + ParameterCole + " ,@HiHiLim" + ParameterCole +
                                        " , @HiLim" + ParameterCole + " , '" + SqlText(al.LoShutDownList) + "' , '" + SqlText(al.HiShutDownList) +
                                        "' , '" + SqlText(al.Priority) + "' , '" + al.Enable.ToString() + "' , '" + al.Audible.ToString() +
                                        "' , '" + SqlText(al.UserName) + "') ";
                            }

                            SQLAddCommand.CommandText = strSQL;

                            // All four Adds run before any null check, so offsets 0 to 3 follow
                            // this Add order: LoLoLim, LoLim, HiHiLim, HiLim. SqlClient matches
                            // parameters to placeholders by name, but the DBNull substitutions
                            // below go by position, so reordering these Adds means renumbering the
                            // offsets.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@LoLoLim" + ParameterCole, al.LoLoLim));
                            SQLAddCommand.Parameters.Add(new SqlParameter("@LoLim" + ParameterCole, al.LoLim));
                            SQLAddCommand.Parameters.Add(new SqlParameter("@HiHiLim" + ParameterCole, al.HiHiLim));
                            SQLAddCommand.Parameters.Add(new SqlParameter("@HiLim" + ParameterCole, al.HiLim));

                            // Each null limit is replaced by DBNull, so a missing limit is stored
                            // as SQL NULL rather than left as an unsupplied parameter.
                            if (al.LoLoLim == null)
                                SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;

                            if (al.LoLim == null)
                                SQLAddCommand.Parameters[ParameterCole + 1].Value = Convert.DBNull;

                            if (al.HiHiLim == null)
                                SQLAddCommand.Parameters[ParameterCole + 2].Value = Convert.DBNull;

                            if (al.HiLim == null)
                                SQLAddCommand.Parameters[ParameterCole + 3].Value = Convert.DBNull;


                            // Moves the base past the four limits. It is reset to 0 after
                            // execution.
                            ParameterCole += 4;

                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            SQLAddCommand.Parameters.Clear();
                            ParameterCole = 0;

                        }
                        break;

                //**************************************************************************************************************************************//

                    case "Synoptic":                       
                        ParameterCole = 0;
                        
                        // Synoptic rows bind LoopID, DisplayHigh and DisplayLow. The coordinates
                        // X1, Y1, X2 and Y2 are sent as quoted text through SqlText, not as typed
                        // parameters.
                        foreach (Synoptic syn in arrayList)
                        {
                            if (databaseName == recipeDatabase)
                            {
                                // Recipe layout: fourteen values ending with UserName, then
                                // RecipeID as the fifteenth.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(syn.SynopticID) + "' , '" + SqlText(syn.SynopticViewName) + "' , '" +
                                          SqlText(syn.Element) + "' , @loopID" + ParameterCole + ",'" + SqlText(syn.Param) + "' , '" + SqlText(syn.Format) + "' , '" + SqlText(syn.X1) +
                                          "' , '" + SqlText(syn.Y1) + "' , '" + SqlText(syn.X2) + "' , '" + SqlText(syn.Y2) + "' , @DisplayHigh" + ParameterCole + " ,@DisplayLow" + ParameterCole +
                                          " ,'" + SqlText(syn.Color) + "' , '" + SqlText(syn.UserName) + "','" + SqlText(syn.RecipeID) + "') ";
                            }
                            else
                            {
                                // Fourteen values without RecipeID. @loopID0 sits in fourth place,
                                // after Element.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(syn.SynopticID) + "' , '" + SqlText(syn.SynopticViewName) + "' , '" +
                                          SqlText(syn.Element) + "' , @loopID" + ParameterCole + ",'" + SqlText(syn.Param) + "' , '" + SqlText(syn.Format) + "' , '" + SqlText(syn.X1) +
                                          "' , '" + SqlText(syn.Y1) + "' , '" + SqlText(syn.X2) + "' , '" + SqlText(syn.Y2) + "' , @DisplayHigh" + ParameterCole + " ,@DisplayLow" + ParameterCole +
                                          " ,'" + SqlText(syn.Color) + "' , '" + SqlText(syn.UserName) + "') ";
                            }

                            SQLAddCommand.CommandText = strSQL;

                            // Three parameters land at indexes 0, 1 and 2: @loopID0, @DisplayHigh0
                            // and @DisplayLow0. They are added in the same order the null checks
                            // assume.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@loopID" + ParameterCole, syn.LoopID));
                            if (syn.LoopID == null)
                                SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;
                            
                            SQLAddCommand.Parameters.Add(new SqlParameter("@DisplayHigh" + ParameterCole, syn.DisplayHigh));
                            if (syn.DisplayHigh == null)
                                SQLAddCommand.Parameters[ParameterCole + 1].Value = Convert.DBNull;
                            
                            SQLAddCommand.Parameters.Add(new SqlParameter("@DisplayLow" + ParameterCole, syn.DisplayLow));
                            if (syn.DisplayLow == null)
                                SQLAddCommand.Parameters[ParameterCole + 2].Value = Convert.DBNull;
                            

                            // Moves the base past the three parameters. It is reset after
                            // execution, so the next row again starts at 0.
                            ParameterCole += 3;

                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            SQLAddCommand.Parameters.Clear();
                            ParameterCole = 0;
                        }
                        break;

                //**************************************************************************************************************************************//

                    case "Security":

                        // Security rows contain only text values, so no parameters are added and
                        // ParameterCole is not touched in this case.
                        foreach (Security sec in arrayList)
                        {
                            if (databaseName == recipeDatabase)
                            {
                                // The recipe variant adds RecipeID as the third value after
                                // UserName and AccessLevel.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(sec.UserName) + "' , '" + SqlText(sec.AccessLevel) + "' , '" +
                                          SqlText(sec.RecipeID) + "') ";
                            }
                            else
                            {
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(sec.UserName) + "' , '" + SqlText(sec.AccessLevel) + "') ";
                            }

                            SQLAddCommand.CommandText = strSQL;
                            // No Clear is needed after this call, because this case never adds
                            // parameters to the command.
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();


                        }
                        break;

                    //**************************************************************************************************************************************//

                    case "Program":

                        ParameterCole = 0;
                        
                        // Program rows bind seven values: LoopID1, LoopID2, Input1 to Input4 and
                        // Value. Active is ToString text, and ProgramText, Comments and ErrorText
                        // are escaped literals.
                        foreach (Program p in arrayList)
                        {
                            if (databaseName == recipeDatabase)
                            {
                                // Recipe layout: twenty values ending with ErrorText, then
                                // RecipeID as the twenty-first.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(p.ProgramID) + "' , '" + SqlText(p.ProgramViewName) +
                                         "' , '" + SqlText(p.Element) + "' ,@LoopID1" + ParameterCole + ",@LoopID2" + ParameterCole + ", '" + SqlText(p.Param1) +
                                         "' , '" + SqlText(p.Param2) + "' , '" + SqlText(p.X1) + "' , '" + SqlText(p.Y1) + "' , '" + SqlText(p.X2) + "' , '" + SqlText(p.Y2) +
                                         "' ,@Input1" + ParameterCole + ",@Input2" + ParameterCole + ",@Input3" + ParameterCole + ",@Input4" + ParameterCole +
                                         ", '" + p.Active.ToString() + "' ,@Value" + ParameterCole + ", '" + SqlText(p.ProgramText) + "' , '" + SqlText(p.Comments) +
                                         "' , '" + SqlText(p.ErrorText) + "' , '" + SqlText(p.RecipeID) + "') ";
                            }
                            else
                            {
                                // Twenty values without RecipeID. The placeholders appear in the
                                // same order as the Add calls below.
                                strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(p.ProgramID) + "' , '" + SqlText(p.ProgramViewName) +
                                         "' , '" + SqlText(p.Element) + "' ,@LoopID1" + ParameterCole + ",@LoopID2" + ParameterCole +", '" + SqlText(p.Param1) +
                                         "' , '" + SqlText(p.Param2) + "' , '" + SqlText(p.X1) + "' , '" + SqlText(p.Y1) + "' , '" + SqlText(p.X2) + "' , '" + SqlText(p.Y2) +
                                         "' ,@Input1" + ParameterCole + ",@Input2" + ParameterCole + ",@Input3" + ParameterCole + ",@Input4" + ParameterCole +
                                         ", '" + p.Active.ToString() + "' ,@Value" + ParameterCole + ", '" + SqlText(p.ProgramText) + "' , '" + SqlText(p.Comments) +
                                         "' , '" + SqlText(p.ErrorText) + "') ";

                            }

                            SQLAddCommand.CommandText = strSQL;

                            // The seven Adds run in the same order as the offsets 0 to 6 used by
                            // their null checks. Inserting another parameter in the middle means
                            // renumbering every later offset.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@LoopID1" + ParameterCole, p.LoopID1));
                            if (p.LoopID1 == null)
                                SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@LoopID2" + ParameterCole, p.LoopID2));
                            if (p.LoopID2 == null)
                                SQLAddCommand.Parameters[ParameterCole+1].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Input1" + ParameterCole, p.Input1));
                            if (p.Input1 == null)
                                SQLAddCommand.Parameters[ParameterCole + 2].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Input2" + ParameterCole, p.Input2));
                            if (p.Input2 == null)
                                SQLAddCommand.Parameters[ParameterCole + 3].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Input3" + ParameterCole, p.Input3));
                            if (p.Input3 == null)
                                SQLAddCommand.Parameters[ParameterCole + 4].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Input4" + ParameterCole, p.Input4));
                            if (p.Input4 == null)
                                SQLAddCommand.Parameters[ParameterCole + 5].Value = Convert.DBNull;

                            // @Value0 is added last, at offset 6, and sits between Active and
                            // ProgramText in the statement text.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@Value" + ParameterCole, p.Value));
                            if (p.Value == null)
                                SQLAddCommand.Parameters[ParameterCole + 6].Value = Convert.DBNull;

                                                      
                            // Advances past all seven parameters. The reset after execution puts
                            // the base back to 0.
                            ParameterCole += 7;

                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            SQLAddCommand.Parameters.Clear();
                            ParameterCole = 0;
                        }
                        break;

                    //**************************************************************************************************************************************//

                    case "Folder":
                        // Folder has no recipe variant and no parameters. ParentFolderID goes in
                        // as a quoted literal, so a null parent is sent as '' through SqlText
                        // rather than as NULL.
                        foreach (Folder f in arrayList)
                        {
                           strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(f.Name) + "' , '" + SqlText(f.Description) + "' , '" + 
                                        SqlText(f.ParentFolderID) + "' , '" + f.IsBatch.ToString() + "') " ;

                            SQLAddCommand.CommandText = strSQL;
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            // This case adds no parameters, so Clear runs on an empty collection.
                            SQLAddCommand.Parameters.Clear();
                            ParameterCole = 0;
                        }
                        break;

                    //**************************************************************************************************************************************//

                    case "BCVersion":
                        // BCVersion inserts two inline values per element, with no recipe variant
                        // and no parameters. TimeRemaining is inlined as the text SqlText returns
                        // for it.
                        foreach (BCVersion bcv in arrayList)
                        {
                            strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(bcv.BCVersionName) + "' , '" +
                                        SqlText(bcv.TimeRemaining) + "') ";

                            SQLAddCommand.CommandText = strSQL;
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();
                        }
                        break;

                    //**************************************************************************************************************************************//


                    case "Recipe":
                        // Recipe rows have six inline values: RecipeName, Description,
                        // UsedInBatch, Owner, DateTime and FolderID. UsedInBatch uses ToString
                        // directly, and DateTime is inlined as the text SqlText makes of it.
                        foreach (Recipe r in arrayList)
                        {
                            strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(r.RecipeName) + "' , '" + SqlText(r.Description) + "' , '" + 
                                        r.UsedInBatch.ToString() + "' , '" +
                                        SqlText(r.Owner) + "' , '" + SqlText(r.DateTime) + "' , '" + SqlText(r.FolderID) +  "') "; 

                            SQLAddCommand.CommandText = strSQL;
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                        }
                        break;

                    //**************************************************************************************************************************************//


                    case "SecurityVariables":
                        // Each element inserts a row with LogOffTime and SecurityEnabled. Nothing
                        // in this method removes rows already in the table.
                        foreach (SecurityVariables sv in arrayList)
                        {
                            strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(sv.LogOffTime) + "' , '" +
                                        sv.SecurityEnabled.ToString() + "') ";

                            SQLAddCommand.CommandText = strSQL;
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();
                        }
                        break;

                    //**************************************************************************************************************************************//


                    case "Batch":

                        ParameterCole = 0;

                        // Batch has no recipe variant even though RecipeID is one of its values.
                        // DataLogInterval is the only bound value and sits at index 0.
                        foreach (Batch b in arrayList)
                        {
                            // Different syntax as event not in ArrayList and the two subelements are null.

                            strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(b.BatchName) + "' , '" + SqlText(b.Description) + "' , '" +
                                            SqlText(b.RecipeID) + "', @DataLogInterval" + ParameterCole + " ,'" + SqlText(b.Owner) + "' , '" + SqlText(b.DateTime) + "' , '" +
                                            b.DisplayDecimalHours.ToString() + "' , '" + SqlText(b.FolderID) + "') " ;


                            // Eight values in table column order: BatchName, Description,
                            // RecipeID, DataLogInterval, Owner, DateTime, DisplayDecimalHours and
                            // FolderID.
                            SQLAddCommand.CommandText = strSQL;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@DataLogInterval" + ParameterCole, b.DataLogInterval));

                            // A null interval becomes DBNull, so the row stores SQL NULL instead
                            // of failing for an unsupplied parameter.
                            if (b.DataLogInterval == null)
                            {
                                SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;
                            }

                            ParameterCole++;

                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            SQLAddCommand.Parameters.Clear();
                            ParameterCole = 0;
                        }
                        break;

                    //**************************************************************************************************************************************//


                    case "BatchView":
                        // BatchView inserts four identifier values, plus RecipeID when the recipe
                        // database is targeted. All of them are inlined through SqlText.
                        foreach (BatchView bv in arrayList)
                        {
                            if (databaseName == recipeDatabase)
                            {
                                strSQL = "INSERT INTO " + table + " VALUES ('" + SqlText(bv.ProgramID) + "' , '" + SqlText(bv.SynopticID) + "' , '" +
                                            SqlText(bv.TrendID) + "' , '" + SqlText(bv.AlarmID) + "' , '" + SqlText(bv.RecipeID) + "')";

                            }
                            else
                            {
                                strSQL = "INSERT INTO " + table + " VALUES ('" + SqlText(bv.ProgramID) + "' , '" + SqlText(bv.SynopticID) + "' , '" +
                                          SqlText(bv.TrendID) + "' , '" + SqlText(bv.AlarmID) + "')";
                            }

                            SQLAddCommand.CommandText = strSQL;
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();
                        }
                        break;

                    //**************************************************************************************************************************************//


                    case "EventLog":
                        ParameterCole = 0;

                        // EventLog binds only Value. TimeStamp, Description, UserName and Comments
                        // are inlined, so TimeStamp reaches the server as the text SqlText makes
                        // of it.
                        foreach (EventLog ev in arrayList)
                        {
                            strSQL = "INSERT INTO " + table + " VALUES ('" + SqlText(ev.TimeStamp) + "' , '" + SqlText(ev.Description) + "' , @Value" +
                                        ParameterCole + " , '" + SqlText(ev.UserName) + "' , '" + SqlText(ev.Comments) + "')";

                            SQLAddCommand.CommandText = strSQL;

                            // @Value0 is the third of five values. A null Value is replaced below
                            // so the row stores SQL NULL.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@Value" + ParameterCole, ev.Value));                       
                            if (ev.Value == null)
                                SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;

                            ParameterCole ++;
                            
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            SQLAddCommand.Parameters.Clear();
                            ParameterCole = 0;
                        }
                        break;

                    //**************************************************************************************************************************************//


                    case "UserDefinedEventLog":
                        // Three inline values per element: TimeStamp, UserName and Comments, with
                        // no parameters to clear.
                        foreach (UserDefinedEventLog ude in arrayList)
                        {
                            strSQL = "INSERT INTO " + table + " VALUES ('" + SqlText(ude.TimeStamp) + "' , '" + SqlText(ude.UserName) + "' , '" +
                                        SqlText(ude.Comments) + "')";

                            SQLAddCommand.CommandText = strSQL;
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();
                        }

                        break;

                    //**************************************************************************************************************************************//


                    case "DataLog":
                        ParameterCole = 0;

                        // DataLog has twenty values. Only LoopID, Datetime, Mode and Units are
                        // inlined; the other sixteen are bound as parameters.
                        foreach (DataLog dl in arrayList)
                        {
                            // Placeholder order in the text is SP, PV and Output, then Mode and
                            // Units as literals, then Proportional through Unused5. The Add calls
                            // below follow the same sequence, giving offsets 0 to 15.
                            strSQL = "INSERT INTO " + table + " VALUES ('" + SqlText(dl.LoopID) + "' , '" + SqlText(dl.Datetime) + "' , @SP" + ParameterCole + " , @PV" + 
                                        ParameterCole + " , @Output" + ParameterCole + " , '" + SqlText(dl.Mode) + "' , '" + SqlText(dl.Units) + "' , @Proportional" + ParameterCole +
                                        " , @Integral" + ParameterCole + " , @Derivative" + ParameterCole + " , @DeadBand" + ParameterCole + " , @ControlMode" + ParameterCole +
                                        " , @Totalizer" + ParameterCole + " , @SPL" + ParameterCole + " , @SPH" + ParameterCole + " , @Unused1" + ParameterCole + 
                                        " , @Unused2" + ParameterCole + " , @Unused3" + ParameterCole + " , @Unused4" + ParameterCole + " , @Unused5" + ParameterCole + ")";

                            SQLAddCommand.CommandText = strSQL;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@SP" + ParameterCole, dl.SP));
                            if (dl.SP == null)
                                SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@PV" + ParameterCole, dl.PV));
                            if (dl.PV == null)
                                SQLAddCommand.Parameters[ParameterCole + 1].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Output" + ParameterCole, dl.Output));
                            if (dl.Output == null)
                                SQLAddCommand.Parameters[ParameterCole + 2].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Proportional" + ParameterCole, dl.Proportional));
                            if (dl.Proportional == null)
                                SQLAddCommand.Parameters[ParameterCole + 3].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Integral" + ParameterCole, dl.Integral));
                            if (dl.Integral == null)
                                SQLAddCommand.Parameters[ParameterCole + 4].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Derivative" + ParameterCole, dl.Derivative));
                            if (dl.Derivative == null)
                                SQLAddCommand.Parameters[ParameterCole + 5].Value = Convert.DBNull;

                            // The placeholder is named @DeadBand while the value comes from the
                            // Deadband property. Only the parameter name has to match the text.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@DeadBand" + ParameterCole, dl.Deadband));
                            if (dl.Deadband == null)
                                SQLAddCommand.Parameters[ParameterCole + 6].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@ControlMode" + ParameterCole, dl.ControlMode));
                            if (dl.ControlMode == null)
                                SQLAddCommand.Parameters[ParameterCole + 7].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Totalizer" + ParameterCole, dl.Totalizer));
                            if (dl.Totalizer == null)
                                SQLAddCommand.Parameters[ParameterCole + 8].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@SPL" + ParameterCole, dl.SPL));
                            if (dl.SPL == null)
                                SQLAddCommand.Parameters[ParameterCole + 9].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@SPH" + ParameterCole, dl.SPH));
                            if (dl.SPH == null)
                                SQLAddCommand.Parameters[ParameterCole + 10].Value = Convert.DBNull;

                            // The five Unused parameters take offsets 11 to 15. Any parameter
                            // added before them would shift all five offsets.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@Unused1" + ParameterCole, dl.Unused1));
                            if (dl.Unused1 == null)
                                SQLAddCommand.Parameters[ParameterCole + 11].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Unused2" + ParameterCole, dl.Unused2));
                            if (dl.Unused2 == null)
                                SQLAddCommand.Parameters[ParameterCole + 12].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Unused3" + ParameterCole, dl.Unused3));
                            if (dl.Unused3 == null)
                                SQLAddCommand.Parameters[ParameterCole + 13].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Unused4" + ParameterCole, dl.Unused4));
                            if (dl.Unused4 == null)
                                SQLAddCommand.Parameters[ParameterCole + 14].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Unused5" + ParameterCole, dl.Unused5));
                            if (dl.Unused5 == null)
                                SQLAddCommand.Parameters[ParameterCole + 15].Value = Convert.DBNull;

                            // Sixteen parameters were added, matching offsets 0 to 15 used by the
                            // null checks.
                            ParameterCole += 16;
                            
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            SQLAddCommand.Parameters.Clear();
                            ParameterCole = 0;
                        }
                        break;

                    //**************************************************************************************************************************************//


                    case "AlarmLog":

                        // AlarmLog inlines all seven values, including Value, which EventLog binds
                        // as a parameter. A null Value here becomes '' rather than NULL.
                        foreach (AlarmLog al in arrayList)
                        {
                            strSQL = "INSERT INTO " + table + " VALUES ('" + SqlText(al.AlarmID) + "' , '" + SqlText(al.LoopID) + "' , '" + SqlText(al.Type) +
                                    "' , '" + SqlText(al.Activity) + "' , '" + SqlText(al.Datetime) + "' , '" + SqlText(al.Value) + "' , '" + SqlText(al.AcknowledgeBy) + "')";


                            SQLAddCommand.CommandText = strSQL;
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();
                        }
                        break;

                    //**************************************************************************************************************************************//


                    case "EFT":
                        // EFT inserts three values: StartTime and EndTime through SqlText, and
                        // Assumed as ToString text.
                        foreach (EFT eft in arrayList)
                        {
                            strSQL = "INSERT INTO " + table + " VALUES ('" + SqlText(eft.StartTime) + "' , '" + SqlText(eft.EndTime) + "' , '" +
                                        eft.Assumed.ToString() + "')";

                            SQLAddCommand.CommandText = strSQL;
                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();
                        }

                        break;

                    //**************************************************************************************************************************************//


                    case "StaticVariables":
                        ParameterCole = 0;
                        
                        // StaticVariables inserts one ElementID literal followed by sixteen bound
                        // values.
                        foreach(StaticVariables sta in arrayList)
                        {
                            // Names are built by appending ParameterCole to the base name. With 0,
                            // Static1 becomes @static10 and Static10 becomes @static100. They stay
                            // distinct only because every name gets the same suffix, so the Add
                            // calls below must build the names the same way.
                            strSQL = "INSERT INTO " + table + " VALUES ( '" + SqlText(sta.ElementID) + "',@static1" + ParameterCole + ",@static2" + ParameterCole + 
                                     ",@static3" + ParameterCole + ",@static4" + ParameterCole + ",@static5" + ParameterCole + ",@static6" + ParameterCole +
                                     ",@static7" + ParameterCole + ",@static8" + ParameterCole + ",@static9" + ParameterCole + ",@static10" + ParameterCole +
                                     ",@static11" + ParameterCole + ",@static12" + ParameterCole + ",@static13" + ParameterCole + ",@static14" + ParameterCole +
                                     ",@static15" + ParameterCole + ",@static16" + ParameterCole + ")";

                                SQLAddCommand.CommandText = strSQL;

                                // Offsets are written as n + ParameterCole for Static(n+1). The
                                // sixteen Adds must stay in numeric order for each DBNull
                                // substitution to reach its own parameter.
                                SQLAddCommand.Parameters.Add(new SqlParameter("@static1" + ParameterCole, sta.Static1));                       
                                if (sta.Static1 == null)
							        SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static2" + ParameterCole, sta.Static2));                       
                                if (sta.Static2 == null)
							        SQLAddCommand.Parameters[1 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static3" + ParameterCole, sta.Static3));                       
                                if (sta.Static3 == null)
							        SQLAddCommand.Parameters[2 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static4" + ParameterCole, sta.Static4));                       
                                if (sta.Static4 == null)
							        SQLAddCommand.Parameters[3 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static5" + ParameterCole, sta.Static5));                       
                                if (sta.Static5 == null)
							        SQLAddCommand.Parameters[4 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static6" + ParameterCole, sta.Static6));                       
                                if (sta.Static6 == null)
							        SQLAddCommand.Parameters[5 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static7" + ParameterCole, sta.Static7));                       
                                if (sta.Static7 == null)
							        SQLAddCommand.Parameters[6 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static8" + ParameterCole, sta.Static8));                       
                                if (sta.Static8 == null)
							        SQLAddCommand.Parameters[7 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static9" + ParameterCole, sta.Static9));                       
                                if (sta.Static9 == null)
							        SQLAddCommand.Parameters[8 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static10" + ParameterCole, sta.Static10));                       
                                if (sta.Static10 == null)
							        SQLAddCommand.Parameters[9 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static11" + ParameterCole, sta.Static11));                       
                                if (sta.Static11 == null)
                                    SQLAddCommand.Parameters[10 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static12" + ParameterCole, sta.Static12));                       
                                if (sta.Static12 == null)
							        SQLAddCommand.Parameters[11 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static13" + ParameterCole, sta.Static13));                       
                                if (sta.Static13 == null)
							        SQLAddCommand.Parameters[12 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static14" + ParameterCole, sta.Static14));                       
                                if (sta.Static14 == null)
							        SQLAddCommand.Parameters[13 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static15" + ParameterCole, sta.Static15));                       
                                if (sta.Static15 == null)
							        SQLAddCommand.Parameters[14 + ParameterCole].Value = Convert.DBNull;

                                SQLAddCommand.Parameters.Add(new SqlParameter("@static16" + ParameterCole, sta.Static16));                       
                                if (sta.Static16 == null)
							        SQLAddCommand.Parameters[15 + ParameterCole].Value = Convert.DBNull;


                                // Sixteen parameters were added. The reset after execution returns
                                // the base to 0 for the next element.
                                ParameterCole += 16;

                                sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                                SQLAddCommand.Parameters.Clear();
                                ParameterCole = 0;
                        }
                        
                        break;

                    //**************************************************************************************************************************************//

                    case "GlobalVariables":
                        ParameterCole = 0;
                        
                        // Each element inserts a new row, and nothing here removes existing rows.
                        // The table ends up with a single row only when one element is passed into
                        // an empty table.
                        foreach (GlobalVariables g in arrayList)
                        {


                            // The statement has no literal values; all sixteen columns are
                            // parameters. With the suffix appended, Global1 becomes @Global10 and
                            // Global16 becomes @Global160.
                            strSQL = "INSERT INTO " + table + " VALUES ( @Global1" + ParameterCole + ",@Global2" + ParameterCole + ",@Global3" + ParameterCole + 
                                     ",@Global4" + ParameterCole + ",@Global5" + ParameterCole + ",@Global6" + ParameterCole + ",@Global7" + ParameterCole +
                                     ",@Global8" + ParameterCole + ",@Global9" + ParameterCole + ",@Global10" + ParameterCole + ",@Global11" + ParameterCole +
                                     ",@Global12" + ParameterCole + ",@Global13" + ParameterCole + ",@Global14" + ParameterCole + ",@Global15" + ParameterCole +
                                     ",@Global16" + ParameterCole + ")";


                            SQLAddCommand.CommandText = strSQL;
                                                        
                            // The offsets 0 to 15 follow this Add order from Global1 to Global16,
                            // so the null checks depend on the sequence staying numeric.
                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global1" + ParameterCole, g.Global1));                       
                            if (g.Global1 == null)
							    SQLAddCommand.Parameters[ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global2" + ParameterCole, g.Global2));                       
                            if (g.Global2 == null)
							    SQLAddCommand.Parameters[1+ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global3" + ParameterCole, g.Global3));                       
                            if (g.Global3 == null)
							    SQLAddCommand.Parameters[2 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global4" + ParameterCole, g.Global4));                       
                            if (g.Global4 == null)
							    SQLAddCommand.Parameters[3 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global5" + ParameterCole, g.Global5));                       
                            if (g.Global5 == null)
							    SQLAddCommand.Parameters[4 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global6" + ParameterCole, g.Global6));                       
                            if (g.Global6 == null)
							    SQLAddCommand.Parameters[5 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global7" + ParameterCole, g.Global7));                       
                            if (g.Global7 == null)
							    SQLAddCommand.Parameters[6 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global8" + ParameterCole, g.Global8));                       
                            if (g.Global8 == null)
							    SQLAddCommand.Parameters[7 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global9" + ParameterCole, g.Global9));                       
                            if (g.Global9 == null)
							    SQLAddCommand.Parameters[8 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global10" + ParameterCole, g.Global10));                       
                            if (g.Global10 == null)
							    SQLAddCommand.Parameters[9 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global11" + ParameterCole, g.Global11));                       
                            if (g.Global11 == null)
                                SQLAddCommand.Parameters[10 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global12" + ParameterCole, g.Global12));                       
                            if (g.Global12 == null)
							    SQLAddCommand.Parameters[11 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global13" + ParameterCole, g.Global13));                       
                            if (g.Global13 == null)
							    SQLAddCommand.Parameters[12 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global14" + ParameterCole, g.Global14));                       
                            if (g.Global14 == null)
							    SQLAddCommand.Parameters[13 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global15" + ParameterCole, g.Global15));                       
                            if (g.Global15 == null)
							    SQLAddCommand.Parameters[14 + ParameterCole].Value = Convert.DBNull;

                            SQLAddCommand.Parameters.Add(new SqlParameter("@Global16" + ParameterCole, g.Global16));                       
                            if (g.Global16 == null)
							    SQLAddCommand.Parameters[15 + ParameterCole].Value = Convert.DBNull;

                            
                            // Moves the base past the sixteen parameters. It is reset after
                            // execution.
                            ParameterCole += 16;

                            sqlInformation.NumberofRowsEffected += SQLAddCommand.ExecuteNonQuery();

                            SQLAddCommand.Parameters.Clear();
                            ParameterCole = 0;
                        }

                        break;

                //**************************************************************************************************************************************//

                    default:
                        // Any table name without a case returns here without touching the
                        // database.
                        sqlInformation.SqlError = SqlInformation.SqlExceptionType.TableNotFound;
                        // Returning from inside the try still runs the finally block, which closes
                        // the connection opened above. The count stays at 0 on this path.
                        return sqlInformation;
                }//end switch

                // After this close, the finally block finds the connection already closed and does
                // nothing on the success path.
                OpenConnection.Close();
                // Success is set only after every element in the list has been inserted. An
                // exception from any row skips this line and returns through a catch.
                sqlInformation.SqlError = SqlInformation.SqlExceptionType.Success;
                return sqlInformation;

            }//end try
            catch (SqlException ex)
            {
                // Writes to the file target the method reported by frame 1 of sTrace, the database
                // and table names, and the full exception text, before the error is mapped.
                eventLogger.LogEvent(NBSEventLogger.LogType.Error, NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.AddDb  Database Name is " + databaseName + ", Table name is " + table + " -  " + ex.ToString());
                // The server error number chooses the SqlExceptionType through
                // getExceptiondetails, and the message is kept for the caller.
                // NumberofRowsEffected still holds the rows counted before the failure.
                sqlInformation.SqlError = getExceptiondetails(ex.Number);
                sqlInformation.ExceptionMessage = ex.Message;

                // Each close in this method checks State first, so only the first one on a path
                // acts, and the finally block finds nothing left to do.
                if (OpenConnection.State == ConnectionState.Open)
                {
                    OpenConnection.Close();
                }

                return sqlInformation;
            }//end sql catch

            catch (Exception ex)
            {
                // Any non-SQL failure is logged the same way and reported as Others. Examples are
                // an InvalidCastException from a list element of the wrong type or a
                // NullReferenceException from a null list.
                eventLogger.LogEvent(NBSEventLogger.LogType.Error, NBSEventLogger.LogTargets.File, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.AddDb  Database Name is " + databaseName + ", Table name is " + table + " -  " + ex.ToString());
                sqlInformation.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlInformation.ExceptionMessage = ex.Message;

                if (OpenConnection.State == ConnectionState.Open)
                {
                    OpenConnection.Close();
                }

                return sqlInformation;
            }//end catch

            finally
            {
                // Runs after every return in the try and catch blocks. On the TableNotFound path
                // it is the only place the connection is closed.
                if (OpenConnection.State == ConnectionState.Open)
                {
                    OpenConnection.Close();
                }
            }//end finally


        }

        /// <summary>
        /// Returns the text of a value for use inside a quoted SQL literal, with single quotes doubled.
        /// </summary>
        private static string SqlText(object value)
        {
            // A null value becomes an empty string, so a null text column is written as '' in the
            // statement rather than as SQL NULL.
            if (value == null)
                return string.Empty;

            // Non-string values are inlined as whatever their ToString returns.
            string text = value.ToString();
            // Doubling each single quote keeps the text inside the quotes that surround the
            // literal. For example, it's becomes it''s, which SQL Server reads back as it's. A
            // ToString override that returns null is also mapped to an empty string.
            return text == null ? string.Empty : text.Replace("'", "''");
        }
    }
}
