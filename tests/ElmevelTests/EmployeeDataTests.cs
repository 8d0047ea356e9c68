/*
 * Tests the database layer against an empty file in each test. It covers making the employee
 * table, and inserting, listing, editing and deleting employees through the entity's static
 * methods. It also covers the DAO, the table and command workers, the file check, backup and
 * restore, and field access and converters. Each instance makes a random temp folder, makes it the
 * working directory and removes it in Dispose, so each test sees its own database file. Tests that
 * fail on purpose check both the false result and that the message names the missing table or
 * column.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using AlroNia;
using EvvaNex;
using Xunit;

namespace ElmevelTests
{
    /// <summary>
    /// Each test works on a database "ElmevelDatabase.mdb" at address "." in its own temp folder,
    /// made the working directory, as the backup folder is relative to it.
    /// </summary>
    public class EmployeeDataTests : IDisposable
    {
        /// <summary>
        /// Kept so that Dispose can put the working directory back.
        /// </summary>
        private readonly string _oldDirectory = Directory.GetCurrentDirectory();
        private readonly string _folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        /// <summary>
        /// Built before the constructor changes directory. The address "." is expected to mean the
        /// temp folder when the database is used, as Check_TellsWhetherTheFileExists shows.
        /// </summary>
        private readonly ElmevelDatabase _database = new ElmevelDatabase("ElmevelDatabase.mdb", ".", ElmevelDatabaseTypes.ASCCESS);

        public EmployeeDataTests()
        {
            Directory.CreateDirectory(_folder);
            Directory.SetCurrentDirectory(_folder);
        }

        public void Dispose()
        {
            // The working directory is restored first, so the temp folder is no longer in use when
            // it is deleted.
            Directory.SetCurrentDirectory(_oldDirectory);
            Directory.Delete(_folder, true);
        }

        private void createEmployeesTable()
        {
            // Each test that needs the employee table calls this first; a failure reports the
            // DAO's message.
            using (ElmevelDAO dao = new ElmevelDAO(_database))
                Assert.True(dao.createTable(new ElmevelEmployeePersonalInfo()), dao.errorMessage);
        }

        private static ElmevelEmployeePersonalInfo employee(string name, string family)
        {
            ElmevelEmployeePersonalInfo item = new ElmevelEmployeePersonalInfo();
            item.setByName("mName", name);
            item.setByName("mFamily", family);
            // The picture name follows the first name, for example Ali.png.
            item.picture = name + ".png";
            return item;
        }

        /// <summary>
        /// Lists every stored employee by its ToString, which gives name and family, such as "Ali
        /// Rezaei".
        /// </summary>
        private string[] names()
        {
            Assert.True(ElmevelEmployeePersonalInfo.list(out BindingList<ElmevelEmployeePersonalInfo> list, _database), ElmevelEmployeePersonalInfo.errorMessage);
            return list.Select(item => item.ToString()).ToArray();
        }

        [Fact]
        public void Employees_InsertListSavedIdEditDelete()
        {
            createEmployeesTable();
            ElmevelEmployeePersonalInfo ali = employee("Ali", "Rezaei"), sara = employee("Sara", "O'Brien");
            Assert.True(ElmevelEmployeePersonalInfo.insert(ali, _database, "admin"), ElmevelEmployeePersonalInfo.errorMessage);
            Assert.True(ElmevelEmployeePersonalInfo.insert(sara, _database, "admin"));
            // The test expects the rows back in the order they were inserted.
            Assert.Equal(new[] { "Ali Rezaei", "Sara O'Brien" }, names());

            // In a new table the second insert gets ID 2. An employee that was never stored is not
            // found, so the call returns false and gives -1.
            Assert.True(ElmevelEmployeePersonalInfo.getSavedID(sara, out long saraId, _database));
            Assert.Equal(2, saraId);
            Assert.False(ElmevelEmployeePersonalInfo.getSavedID(employee("Nobody", "X"), out long noId, _database));
            Assert.Equal(-1, noId);

            // mID has to be set before edit so the edit reaches Sara's row. Her family then
            // changes from O'Brien to O'Neil, apostrophe included.
            sara.setByName("mID", saraId);
            sara.setByName("mFamily", "O'Neil");
            Assert.True(ElmevelEmployeePersonalInfo.edit(sara, _database, "editor"), ElmevelEmployeePersonalInfo.errorMessage);
            Assert.Equal(new[] { "Ali Rezaei", "Sara O'Neil" }, names());

            Assert.True(ElmevelEmployeePersonalInfo.delete(sara, _database), ElmevelEmployeePersonalInfo.errorMessage);
            Assert.Equal(new[] { "Ali Rezaei" }, names());
        }

        [Fact]
        public void Dao_SelectsEntitiesAndFailsWithAMessage()
        {
            using (ElmevelDAO dao = new ElmevelDAO(_database))
            {
                // Before the table exists, select fails, leaves the list null and names the table
                // in its message.
                Assert.False(dao.select("mName<>''", "", out BindingList<ElmevelEmployeePersonalInfo> none));
                Assert.Null(none);
                Assert.Contains("LtblEmployeesPersonal", dao.errorMessage);

                createEmployeesTable();
                Assert.True(dao.insert(employee("Ali", "Rezaei")));
                Assert.True(dao.insert(employee("Sara", "Ahmadi")));
                // Filter and order are raw SQL fragments. Only Sara passes the filter, and her
                // identifier is 2 because hers was the second row stored.
                Assert.True(dao.select("mName<>'Ali'", "mFamily", out BindingList<ElmevelEmployeePersonalInfo> list));
                Assert.Equal("Sara Ahmadi", list.Single().ToString());
                Assert.Equal(2L, list.Single().identifier.ToLong(-1));
                // This overload takes the table name first and fills a DataTable; ordering by name
                // descending puts Sara first.
                Assert.True(dao.select(ElmevelEmployeePersonalInfo.TableName, "", "mName DESC", out DataTable table));
                Assert.Equal("Sara", table.Rows[0]["mName"]);
            }
        }

        /// <summary>
        /// A minimal entity with an auto-numbered id and an amount of 2.5, used to see how decimals
        /// are written into SQL.
        /// </summary>
        private class Rate : ElmevelDatabaseEntitiesClass
        {
            public Rate()
            {
                tableName = "Rate";
                fileds = new[] { new ElmevelEntitiyFields("id", ElmevelDatabaseFieldTypes.AUTOINCREMENT, 0, 1L),
                                 new ElmevelEntitiyFields("amount", ElmevelDatabaseFieldTypes.LONG, 0, 2.5) };
            }
        }

        [Fact]
        public void Dao_WritesDecimalsUnderACommaCulture()
        {
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            // German culture writes decimals with a comma, as in 2,5, so SQL built with the
            // current culture would break. The culture is put back in finally so later tests run
            // under the old one.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                using (ElmevelDAO dao = new ElmevelDAO(_database))
                using (ElmevelTableWorkers worker = new ElmevelTableWorkers("Rate", _database))
                {
                    Rate rate = new Rate();
                    Assert.True(dao.createTable(rate), dao.errorMessage);
                    Assert.True(dao.insert(rate), dao.errorMessage);
                    // Insert writes 2.5 into row 1, edit changes that row to 3.75, and the worker
                    // adds row 2 with 2.5. So the IN query matches ids 1 and 2.
                    rate.setByName("amount", 3.75);
                    Assert.True(dao.edit(rate), dao.errorMessage);
                    worker.insert(new Rate().fileds);
                    Assert.True(dao.select("Rate", "amount IN (2.5, 3.75)", "id", out DataTable table));
                    Assert.Equal(new object[] { 1L, 2L }, table.Rows.Cast<DataRow>().Select(row => row["id"]));
                }
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void TableWorkers_InsertEditDeleteSelect()
        {
            createEmployeesTable();
            using (ElmevelTableWorkers worker = new ElmevelTableWorkers(ElmevelEmployeePersonalInfo.TableName, _database))
            {
                // fieldsAdd collects the column and value pairs that the next insert or edit
                // writes.
                worker.fieldsAdd("mName", "Ali");
                worker.fieldsAdd("mFamily", "O'Brien");
                worker.fieldsAdd("mPicture", "");
                worker.fieldsAdd("mDateUser", "admin");
                Assert.True(worker.insert(), worker.errorMessage);
                // The overload that takes fields writes those given fields; the listing then shows
                // both rows.
                worker.insert(employee("Sara", "Ahmadi").fileds);
                Assert.Equal(new[] { "Ali O'Brien", "Sara Ahmadi" }, names());

                // Clearing first leaves only mFamily for the edit, so Sara's family changes and
                // nothing else does.
                worker.fieldsClear(null, null);
                worker.fieldsAdd("mFamily", "O'Brien");
                Assert.True(worker.edit("mName='Sara'"));
                Assert.True(worker.select("mName='Sara'", "", out DataTable edited));
                Assert.Equal("O'Brien", edited.Rows[0]["mFamily"]);

                Assert.True(worker.delete("mName='Sara'"));
                Assert.True(worker.select("", "", out DataTable rest));
                Assert.Single(rest.Rows);

                // A row with only mName fails, and the message names mFamily.
                worker.insert(new[] { new ElmevelEntitiyFields("mName", ElmevelDatabaseFieldTypes.VARCHAR, 30, "x") });
                Assert.Contains("mFamily", worker.errorMessage);
            }
        }

        [Fact]
        public void DbWorkers_RunCommandsAndQueries()
        {
            using (ElmevelDBWorkers worker = new ElmevelDBWorkers(_database))
            {
                // Plain SQL runs as given. The value 7 reads back as a long and True reads back as
                // a bool.
                Assert.True(worker.ExecuteNonQuery("CREATE TABLE T (a LONG, b BIT)"), worker.errorMessage);
                Assert.True(worker.ExecuteNonQuery("INSERT INTO T (a, b) VALUES (7, True)"));
                Assert.True(worker.ExecuteReader("SELECT a, b FROM T", out DataTable table));
                Assert.Equal(new object[] { 7L, true }, table.Rows[0].ItemArray);
                // Selecting an unknown column returns false, with a null table and the engine's
                // message.
                Assert.False(worker.ExecuteReader("SELECT c FROM T", out DataTable none));
                Assert.Null(none);
                Assert.Contains("no such column", worker.errorMessage);
            }
        }

        [Fact]
        public void Check_TellsWhetherTheFileExists()
        {
            // A fresh folder has no file until the table is made. A database at an absolute path
            // under data is found only once the file is copied there, even after the file in the
            // working folder is deleted.
            Assert.Equal(ElmevelCheckResults.NotExist, _database.check());
            createEmployeesTable();
            Assert.Equal(ElmevelCheckResults.OK, _database.check());
            ElmevelDatabase elsewhere = new ElmevelDatabase("ElmevelDatabase.mdb", Path.Combine(_folder, "data"), ElmevelDatabaseTypes.ASCCESS);
            Directory.CreateDirectory("data");
            Assert.Equal(ElmevelCheckResults.NotExist, elsewhere.check());
            File.Copy("ElmevelDatabase.mdb", Path.Combine("data", "ElmevelDatabase.mdb"));
            File.Delete("ElmevelDatabase.mdb");
            Assert.Equal(ElmevelCheckResults.OK, elsewhere.check());
        }

        [Fact]
        public void Backup_ListsNewestFirstAndRestoresTheOldRows()
        {
            // No backups exist before the first one is taken.
            Assert.Empty(_database.backupFilesList());
            createEmployeesTable();
            ElmevelEmployeePersonalInfo.insert(employee("Ali", "Rezaei"), _database, "admin");
            Assert.True(_database.backup("1405-01-01"));
            ElmevelEmployeePersonalInfo.insert(employee("Sara", "Ahmadi"), _database, "admin");
            Assert.True(_database.backup("1405-02-01"));
            // A stray file in the back folder is left out of the list. The list holds only the two
            // .LBk files, with 1405-02-01 before 1405-01-01.
            File.WriteAllText(Path.Combine("back", "note.txt"), "");

            Assert.Equal(new[] { "1405-02-01.LBk", "1405-01-01.LBk" }, _database.backupFilesList().Select(Path.GetFileName));
            // Index 1 is the older backup, taken when only Ali was stored, so restoring it drops
            // Sara. A file that does not exist gives false.
            Assert.True(_database.restore(_database.backupFilesList()[1]));
            Assert.Equal(new[] { "Ali Rezaei" }, names());
            Assert.False(_database.restore("missing.LBk"));
        }

        [Fact]
        public void EntityFields_ByNameFromRowsAndConverters()
        {
            ElmevelEmployeePersonalInfo item = employee("Ali", "Rezaei");
            // Field names are matched with case, so mname does not find mName; an unknown name
            // throws.
            Assert.Throws<Exception>(() => item.setByName("mname", "x"));
            Assert.Throws<Exception>(() => item.getByName("missing"));

            DataTable table = new DataTable();
            table.Columns.Add("mID", typeof(long));
            table.Columns.Add("mName");
            table.Rows.Add(5L, "Sara");
            // The row has no mFamily column, so filling fails and the message names it. mID has
            // still taken the value 5 from the row.
            Assert.False(item.fillFromDataRow(table.Rows[0]));
            Assert.Contains("mFamily", ((ElmevelDatabaseEntitiesClass)item).errorMessage);

            Assert.Equal(5, item.getByName("mID").ToInt(-1));
            // The converters return the default instead of throwing: the text Sara gives -1, null
            // gives -3, and a value beyond the long range gives -4.
            Assert.Equal(-1, item.getByName("mName").ToInt(-1));
            Assert.Equal(-2L, item.getByName("mName").ToLong(-2));
            Assert.Equal(-3, ElmevelSafeConverters.StringToInt(null, -3));
            Assert.Equal(-4L, ElmevelSafeConverters.StringToLong("99999999999999999999", -4));
            Assert.Equal(12L, ElmevelSafeConverters.StringToLong("12", -4));
        }
    }
}
