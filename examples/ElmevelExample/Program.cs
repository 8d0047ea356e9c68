/*
 * Runs the Elmevel libraries end to end on the console. It checks a password, then builds an
 * employee table in a fresh database file in a temp folder and runs insert, listing, edit, backup,
 * delete and restore against it. Last, it makes clock-in records from device data and by hand.
 * Each step prints its return value, so the output shows which calls succeeded. The database steps
 * depend on order: the table exists before the inserts, IDs are read back before the edit and
 * delete, and the backup is taken before the delete it later undoes.
 */
using System;
using System.ComponentModel;
using System.IO;
using AlroNia;
using ElmevelDeviceReader;
using EvvaNex;
using MilaNix.Model;
using QuariRen.Model;

namespace ElmevelExample
{
    /// <summary>
    /// Console example of the Elmevel libraries: each part prints what comes back.
    /// </summary>
    public static class Program
    {
        public static void Main()
        {
            // --- 001: a user account ---
            ElmevelUser user = new ElmevelUser { ID = 1, DepartmentID = 2, UserName = "admin", Password = "1234", IsEmployees = true };
            Console.WriteLine("User {0}: password 1234 {1}, password 0000 {2}", user.UserName,
                user.CheckPassword("1234") ? "accepted" : "refused", user.CheckPassword("0000") ? "accepted" : "refused");

            // --- 004/005: employees on a database in a folder ---
            string folder = Path.Combine(Path.GetTempPath(), "ElmevelExample");
            // Removing the folder first means each run starts with no old database and no backups.
            if (Directory.Exists(folder))
                Directory.Delete(folder, true);
            Directory.CreateDirectory(folder);
            // The database address "." is this folder; backups go to its "back" folder.
            Directory.SetCurrentDirectory(folder);
            ElmevelDatabase database = new ElmevelDatabase("ElmevelDatabase.mdb", ".", ElmevelDatabaseTypes.ASCCESS);
            // check() is printed here, before the table exists, and again after createTable, so
            // the output shows the file appearing.
            Console.WriteLine("Database {0}: {1}", database.connectionString, database.check());
            using (ElmevelDAO dao = new ElmevelDAO(database))
                Console.WriteLine("createTable: {0}, check: {1} {2}", dao.createTable(new ElmevelEmployeePersonalInfo()), database.check(), dao.errorMessage);

            ElmevelEmployeePersonalInfo ali = newEmployee("Ali", "Rezaei", "ali.png");
            // The apostrophe in O'Brien checks that quoted text comes through insert and listing
            // intact.
            ElmevelEmployeePersonalInfo sara = newEmployee("Sara", "O'Brien", "sara.png");
            Console.WriteLine("insert: {0}, {1}", ElmevelEmployeePersonalInfo.insert(ali, database, "1405/09/25 admin"),
                ElmevelEmployeePersonalInfo.insert(sara, database, "1405/09/25 admin"));
            printEmployees(database);

            // Employees built in memory carry no stored ID. getSavedID looks each one up, and mID
            // is set from it, so the edit and delete below reach the right rows.
            foreach (ElmevelEmployeePersonalInfo employee in new[] { ali, sara })
            {
                ElmevelEmployeePersonalInfo.getSavedID(employee, out long id, database);
                employee.setByName("mID", id);
                Console.WriteLine("saved id of {0}: {1}", employee, id);
            }

            ali.setByName("mFamily", "Karimi");
            Console.WriteLine("edit: {0}", ElmevelEmployeePersonalInfo.edit(ali, database, "1405/09/26 admin"));
            // The backup is taken after the edit and before the delete, so it holds Ali Karimi and
            // Sara.
            Console.WriteLine("backup: {0}", database.backup("1405-09-26"));
            Console.WriteLine("delete {0}: {1}", sara, ElmevelEmployeePersonalInfo.delete(sara, database));
            printEmployees(database);

            foreach (string backupFile in database.backupFilesList())
                Console.WriteLine("backup file: {0}", backupFile);
            // Only one backup was taken, so index 0 is that backup. Restoring it brings Sara back,
            // and the last listing shows her again.
            Console.WriteLine("restore: {0}", database.restore(database.backupFilesList()[0]));
            printEmployees(database);

            // --- 007: clock-in records ---
            ElmevelDeviceData deviceData = new ElmevelDeviceData { Code = 42, TrafficDateTime = new DateTime(2026, 12, 16, 7, 55, 0) };
            // Device number 3 and the Network insert type record where the entry came from. The
            // Persian date is worked out from the device time.
            ElmevelTraffic fromDevice = new ElmevelTraffic(deviceData, ElmevelTraffic.TrafficTypes.Normal, ElmevelTraffic.InsertTypes.Network, 3, "admin");
            Console.WriteLine("device record: {0}, Persian date {1}, device {2}", fromDevice, fromDevice.Date, fromDevice.DeviceNo);
            // A hand-made record for the same code 42, on 1405/09/25, the Persian date of the
            // device record's day, at 16:30.
            ElmevelTraffic manual = new ElmevelTraffic(42, "1405/09/25", "16:30", ElmevelTraffic.TrafficTypes.HourlyMission, "admin");
            Console.WriteLine("manual record: {0}, Persian date {1}, {2}", manual, manual.Date, manual.InsertType);
            ElmevelTraffic copy = (ElmevelTraffic)manual.Clone();
            Console.WriteLine("clone: {0}, another object: {1}", copy, !ReferenceEquals(copy, manual));
        }

        /// <summary>
        /// Sets name, family and picture only; mID stays unset until getSavedID is used.
        /// </summary>
        private static ElmevelEmployeePersonalInfo newEmployee(string name, string family, string picture)
        {
            ElmevelEmployeePersonalInfo employee = new ElmevelEmployeePersonalInfo();
            employee.setByName("mName", name);
            employee.setByName("mFamily", family);
            employee.picture = picture;
            return employee;
        }

        private static void printEmployees(ElmevelDatabase database)
        {
            // list returns false on failure and leaves its message in the static errorMessage, not
            // on an instance.
            if (!ElmevelEmployeePersonalInfo.list(out BindingList<ElmevelEmployeePersonalInfo> employees, database))
                Console.WriteLine("list: {0}", ElmevelEmployeePersonalInfo.errorMessage);
            else
                foreach (ElmevelEmployeePersonalInfo employee in employees)
                    Console.WriteLine("  {0}: {1} ({2}, {3})", employee.getByName("mID"), employee, employee.picture, employee.getByName("mDateUser"));
        }
    }
}
