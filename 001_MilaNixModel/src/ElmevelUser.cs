/*
 * Holds one user record (ID, department ID, credentials and independent boolean flags) and checks
 * a supplied password against the stored one.
 */
namespace MilaNix.Model
{
    public class ElmevelUser
    {
        // Properties
        public long ID { get; set; }
        public long DepartmentID { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public bool IsCompany { get; set; }
        public bool IsUsers { get; set; }
        public bool IsEmployees { get; set; }
        public bool IsTraffics { get; set; }
        public bool IsDevices { get; set; }
        public bool IsAttandanceReasons { get; set; }
        public bool IsReports { get; set; }
        public bool IsBackupRestore { get; set; }
        // Methods
        public bool CheckPassword(string inPassword)
        {
            // C# string equality is ordinal and case-sensitive, and a null input matches only a
            // null Password.
            return inPassword == Password;
        }
    }
}
