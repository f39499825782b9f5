using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Linq;
using NbsEventLogger;
using Xunit;
using E = DbSetup.SqlInformation.SqlExceptionType;

namespace DbSetup.Tests
{
    /// <summary>
    /// DbSetup against the SQL Server stand-in (stubs/SqlServer), which must be listening for .\SQLExpress.
    /// Each test works in its own batch database, which is dropped afterwards.
    /// </summary>
    public class DatabaseSetupTests : IDisposable
    {
        private readonly DatabaseSetup db = new DatabaseSetup(new NBSEventLogger(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()), "Error", false));
        private readonly string batch = "Test " + Guid.NewGuid().ToString("N").Substring(0, 8);
        private readonly decimal key = new Random().Next(1000000, 9000000);

        public DatabaseSetupTests()
        {
            Assert.Equal(E.NoError, db.TroubleshootDb("RecipeDatabase", "Recipe").SqlError);
            Assert.Equal(E.Success, db.CreateDb(batch, "Batch").SqlError);
        }

        public void Dispose()
        {
            db.DatabaseBatchDelete(batch);
        }

        private ArrayList Read(string database, string table)
        {
            ArrayList list = new ArrayList();
            Assert.Equal(E.Success, db.GetDb(ref list, database, table).SqlError);
            return list;
        }

        [Fact]
        public void RecipeLoopsAreCopiedToTheBatchWithTheirIds()
        {
            db.AddDb(new Loops { LoopName = "pH", AliasName = "pH 1", InitialSetpoint = 7.1f, RecipeID = key }, "RecipeDatabase", "Loops");
            ArrayList loops = new ArrayList();
            db.GetDb(ref loops, key, "RecipeDatabase", DatabaseSetup.DatabaseTables.LoopDatabase);
            Assert.Equal(E.Success, db.AddRecipeToBatchDb(loops, batch, "Loops").SqlError);

            DataTable table = new DataTable();
            db.GetDb(false, table, batch, "Loops");
            Assert.Equal(((Loops)loops[0]).LoopID, table.Rows[0]["LoopID"]);
            Assert.Equal("pH 1", table.Rows[0]["AliasName"]);
            Assert.Equal(7.1, (double)table.Rows[0]["InitialSetpoint"], 5);
        }

        [Fact]
        public void AnExistingBatchDatabaseIsKeptAndAMissingOneIsReported()
        {
            Assert.Equal(E.TableAlreadyExist, db.CreateDb(batch, "Batch").SqlError);
            Assert.Equal(E.Successful, db.TroubleshootDb(batch, "Batch").SqlError);
            Assert.Equal(E.CouldNotOpenDB, db.TroubleshootDb(batch + " missing", "Batch").SqlError);
            Assert.Equal(E.TableNotFound, db.GetDb(new DataTable(), batch, "NoSuchTable").SqlError);
        }

        [Fact]
        public void UpdateDbWritesChangedAndDeletedRows()
        {
            db.AddDb(new Loops { LoopName = "Temp", AliasName = "T1" }, batch, "Loops");
            db.AddDb(new Loops { LoopName = "DO", AliasName = "DO1" }, batch, "Loops");
            DataTable table = new DataTable();
            db.GetDb(table, batch, "Loops");
            table.Rows[0]["AliasName"] = "T2";
            table.Rows[1].Delete();

            Assert.Equal(2, db.UpdateDb(table, batch, "Loops").NumberofRowsEffected);
            ArrayList loops = Read(batch, "Loops");
            Assert.Single(loops);
            Assert.Equal("T2", ((Loops)loops[0]).AliasName);
        }

        [Fact]
        public void RowsAddedAsAListCanBeDeletedOneByOne()
        {
            ArrayList mails = new ArrayList { new Email { EmailTo = "a@b", PortNumber = 25 }, new Email { EmailTo = "O'Brien@b" } };
            Assert.Equal(E.Success, db.AddDb(mails, batch, "Email").SqlError);
            ArrayList stored = Read(batch, "Email");
            Assert.Equal(1, db.DeleteDb(stored[0], batch, "Email").NumberofRowsEffected);
            Assert.Equal("O'Brien@b", ((Email)Read(batch, "Email")[0]).EmailTo);
        }

        [Fact]
        public void ASecondAlarmOfTheSameTypeOnALoopIsReportedAsAlarm()
        {
            db.AddDb(new Alarm { LoopID = 1, Type = "ABSOLUTE", Enable = true }, batch, "Alarm");
            DataTable table = new DataTable();
            db.GetDb(table, batch, "Alarm");
            DataRow row = table.NewRow();
            row["LoopID"] = 1;
            row["Type"] = "ABSOLUTE";
            table.Rows.Add(row);
            Assert.Equal(E.Alarm, db.UpdateDb(table, batch, "Alarm").SqlError);
        }

        [Fact]
        public void AlarmLimitsAreStoredInTheirOwnColumns()
        {
            db.AddDb(new Alarm { LoopID = 2, Type = "ABSOLUTE", LoLoLim = 1, LoLim = 2, HiLim = 8, HiHiLim = 9 }, batch, "Alarm");
            Alarm alarm = (Alarm)Read(batch, "Alarm")[0];
            Assert.Equal(8f, alarm.HiLim);
            Assert.Equal(9f, alarm.HiHiLim);
        }

        [Fact]
        public void ABatchAddedAsAListKeepsItsFolderAndFlags()
        {
            string name = "List " + key;
            ArrayList batches = new ArrayList { new Batch { BatchName = name, RecipeID = 3, DateTime = new DateTime(2013, 11, 6, 13, 5, 0), DisplayDecimalHours = true, FolderID = 4 } };
            Assert.Equal(E.Success, db.AddDb(batches, "RecipeDatabase", "Batch").SqlError);
            Batch stored = Read("RecipeDatabase", "Batch").Cast<Batch>().Single(b => b.BatchName == name);
            Assert.True(stored.DisplayDecimalHours);
            Assert.Equal(4m, stored.FolderID);
            Assert.Equal(new DateTime(2013, 11, 6, 13, 5, 0), stored.DateTime);
            db.DeleteDb(stored, "RecipeDatabase", "Batch");
        }

        [Fact]
        public void UpdateDbOfAnObjectWritesEftAndRunningBatches()
        {
            db.AddDb(new EFT { StartTime = new DateTime(2013, 1, 1), EndTime = new DateTime(1753, 1, 1) }, batch, "EFT");
            EFT eft = (EFT)Read(batch, "EFT")[0];
            eft.EndTime = new DateTime(2013, 1, 2);
            Assert.Equal(1, db.UpdateDb(eft, batch, "EFT").NumberofRowsEffected);
            Assert.Equal(new DateTime(2013, 1, 2), ((EFT)Read(batch, "EFT")[0]).EndTime);

            db.AddDb(new RunningBatches { BatchID = key, BatchName = batch, Running = true }, "RecipeDatabase", "RunningBatches");
            Assert.Equal(1, db.UpdateDb(new RunningBatches { BatchID = key, BatchName = batch, Running = false }, "RecipeDatabase", "RunningBatches").NumberofRowsEffected);
            Assert.False(Read("RecipeDatabase", "RunningBatches").Cast<RunningBatches>().Single(r => r.BatchID == key).Running);
            db.DeleteDb(new RunningBatches { BatchID = key }, "RecipeDatabase", "RunningBatches");
        }

        [Fact]
        public void AnUnknownTableIsReportedAsTableNotFound()
        {
            Assert.Equal(E.TableNotFound, db.AddDb(new ArrayList { new Loops() }, batch, "NoSuchTable").SqlError);
            Assert.Equal(E.TableNotFound, db.UpdateDb(new Loops(), batch, DatabaseSetup.DatabaseTables.LoopProgramLink).SqlError);
        }

        [Fact]
        public void ARestoredBackupBringsBackItsRowsAndADeletedDatabaseLeavesTheList()
        {
            string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) + "/";
            Directory.CreateDirectory(folder);
            db.AddDb(new EventLog { TimeStamp = DateTime.Now, Description = "kept" }, batch, "EventLog");
            Assert.Equal(E.NoError, db.DatabaseBackup(batch, folder).SqlError);
            db.AddDb(new EventLog { TimeStamp = DateTime.Now, Description = "after the backup" }, batch, "EventLog");

            Assert.Equal(E.NoError, db.DatabaseRestore(batch, folder).SqlError);
            Assert.Single(Read(batch, "EventLog"));

            db.DatabaseDelete(batch);
            DataTable list = new DataTable();
            db.GetDatabaseInfo(list);
            Assert.Contains(list.Rows.Cast<DataRow>(), r => (string)r["DATABASE_NAME"] == "RecipeDatabase");
            Assert.DoesNotContain(list.Rows.Cast<DataRow>(), r => (string)r["DATABASE_NAME"] == batch);
        }

        [Fact]
        public void LiveTablesCarryTheColumnsTheirReadersIndex()
        {
            DataTable status = new DataTable(), alarms = new DataTable();
            db.CreateCurrentStatusDT(status);
            db.CreateCurrentAlarmsDT(alarms);
            string[] byIndex = { "LoopID", "Loop Name", "SP", "PV", "Output", "Mode", "Units", "Quality", "Time Stamp", "ControlMode", "Totalizer", "Deadband", "Proportional", "Integral", "Derivative" };
            for (int i = 0; i < byIndex.Length; i++)
                Assert.Equal(byIndex[i], status.Columns[i].ColumnName);
            foreach (string name in new[] { "AlarmID", "LoopID", "Loop Name", "Type", "Level", "Value", "TimeStamp", "LoopShutdown" })
                Assert.True(alarms.Columns.Contains(name), name);
        }
    }
}
