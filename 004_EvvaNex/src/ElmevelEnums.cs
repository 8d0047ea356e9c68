namespace EvvaNex
{
    // --- Database Types ---
    public enum ElmevelDatabaseTypes
    {
        ASCCESS = 0,
        SQL_SERVER = 1,
        SQL_COMPACT = 2,
    }
    // --- Data Base Check Result ---
    public enum ElmevelCheckResults
    {
        NotExist = 0,   //Database File Not Exist
        VersionNotMatch = 1,
        Error = 2,
        EmptyDatabase = 3,
        OK = 4,
    };
    // --- Database Entity Field Types ---
    public enum ElmevelDatabaseFieldTypes
    { 
        BIT = 0,
        DATETIME = 1,
        /// <summary>
        /// Only VARCHAR and DATETIME cause quoting in ElmevelEntitiyFields.
        /// </summary>
        SHORT = 2,          //2Byte Int
        LONG = 3,           //4byte Int
        VARCHAR = 4,        //Text
        /// <summary>
        /// Meant as the first field, which identifier returns.
        /// </summary>
        AUTOINCREMENT = 5,  //For First AutoIncrement Id
    };
}
