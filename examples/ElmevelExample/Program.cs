using System;
using MilaNix.Model;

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
        }
    }
}
