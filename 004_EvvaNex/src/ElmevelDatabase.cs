using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.IO;

namespace EvvaNex
{
    /// <summary>
    /// Wraps one database file: builds its OLE DB connection, checks it, and copies it to and from
    /// the backup folder. Only the Jet provider is used, whatever type is passed in.
    /// </summary>
    public class ElmevelDatabase
    {
        private const string _version = "L920512-develpoer";
        private const string ElmevelBackupExtension = "LBk";

        public string version
        {
            get { return _version; }
        }
        private static string _errorMessage;
        public static string errorMessage
        {
            get { return ElmevelDatabase._errorMessage; }
            private set { ElmevelDatabase._errorMessage = value; }
        }

        // --- System Vars ---
        //Database connection settings
        private readonly string _dbName = "ElmevelDatabase.mdb";
        private readonly string _dbAddress = "";
        private ElmevelDatabaseTypes _bdType = ElmevelDatabaseTypes.ASCCESS;

        public string connectionString
        {
            // Example: name "a.mdb" and address "C:\\data" give
            // "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\\data\\a.mdb". An empty address
            // gives "\\a.mdb", which points at the root of the current drive.
            get { return string.Format("Provider={0};Data Source={1}\\{2}", _dbProvider, _dbAddress, _dbName); }
        }

        // --- Database Details ---
        private readonly string _dbProvider = "Microsoft.Jet.OLEDB.4.0";
        private readonly string _backupAddress = "back";

        public ElmevelDatabase(string inName, string inAddress, ElmevelDatabaseTypes inType)
        {
            _dbName = inName;
            _dbAddress = inAddress;
            _bdType = inType;
        }

        /// <summary>
        /// Creates an OleDbConnection to the Database
        /// </summary>
        /// <returns>database connection</returns>
        public IDbConnection createConnectionObject()
        {
            return new OleDbConnection(connectionString);
        }

        /// <summary>
        /// Check Database for exitence
        /// </summary>
        /// <returns>Database File Exists Or Not</returns>
        public ElmevelCheckResults check()
        {
            // The file is looked for at the address used by the connection, backup and restore.
            // The result is only NotExist or OK.
            if (!File.Exists(string.Format("{0}\\{1}", _dbAddress, _dbName)))
                return ElmevelCheckResults.NotExist;
            else
                return ElmevelCheckResults.OK;
        }

        /// <summary>
        /// Just Copy Datatbase File As BackupName
        /// </summary>
        /// <param name="inBackupName">Backup Name</param>
        /// <returns>Operation Compeleted Successfully Or Not</returns>
        public bool backup(string inBackupName)
        {
            // The backup folder is relative to the working directory. A name of "x" becomes
            // "back\\x.LBk".
            string newFileAddress = string.Format("{0}\\{1}.{2}", _backupAddress, inBackupName, ElmevelBackupExtension);
            try
            {
                // Does nothing if the folder already exists; without it the copy fails the first
                // time.
                Directory.CreateDirectory(_backupAddress);
                // An existing backup with the same name is overwritten. If the database is open,
                // the copy can fail, and then false is returned.
                File.Copy(string.Format("{0}\\{1}", _dbAddress, _dbName), newFileAddress, true);
                return true;
            }
            catch (Exception e)
            {
                // Kept in a static field, so the last failure from any instance overwrites earlier
                // ones.
                errorMessage = e.Message;
            }
            return false;
        }

        /// <summary>
        /// List All Of Backup Files
        /// </summary>
        /// <returns>List Of Backup Files</returns>
        public List<string> backupFilesList()
        {
            List<string> backupFiles = new List<string>();

            try
            {
                // Throws if the backup folder does not exist yet; the catch then returns an empty
                // list.
                string[] allFiles = Directory.GetFiles(_backupAddress);
                foreach (string fileName in allFiles)
                {
                    // On .NET Framework this match is case-sensitive, so a file ending in ".lbk"
                    // is left out.
                    if (Path.GetExtension(fileName) == "." + ElmevelBackupExtension)
                        backupFiles.Add(fileName);
                }
                // The paths are sorted by ordinal text and then reversed, so later names come
                // first. This gives newest first only when backup names sort by time.
                backupFiles.Sort();
                backupFiles.Reverse();
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
            }
            return backupFiles;
        }

        /// <summary>
        /// Copy A Backup File To The System File Overwrite it
        /// </summary>
        /// <param name="inBackupFile"></param>
        /// <returns>Operation Compeleted Successfully Or Not</returns>
        public bool restore(string inBackupFile)
        {
            try
            {
                // Overwrites the live database file. The path given is used as is, so it may be
                // one from backupFilesList.
                File.Copy(inBackupFile, string.Format("{0}\\{1}", _dbAddress, _dbName), true);
                return true;
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
            }

            return false;
        }
    }

    //***************************Database Entities Base Class
    public abstract class ElmevelDatabaseEntitiesClass
    {
        private string _errorMessage;
        public ElmevelEntitiyFields[] fileds = null;


        /// <summary>
        /// The first field is taken as the key. This throws while fileds is null or empty.
        /// </summary>
        public ElmevelEntitiyFields identifier { get { return fileds[0]; } }
        public string errorMessage
        {
            get { return this._errorMessage; }
            private set { this._errorMessage = value; }
        }
        private string _tableName;
        public string tableName
        {
            get { return _tableName; }
            set { this._tableName = value; }
        }


        // --- Object Functions ---
        /// <summary>
        /// Set A field Value by field name
        /// </summary>
        /// <param name="inName">name of field</param>
        /// <param name="inValue">its value</param>
        public void setByName(string inName, object inValue)
        {
            foreach (ElmevelEntitiyFields item in fileds)
            {
                // Names are compared exactly, case included, and the first match wins when names
                // repeat.
                if (item.name.Equals(inName))
                {
                    item.value = inValue;
                    return;
                }
            }
            throw new Exception("(ElmevelDatabaseEntitiesClass.set) field not found. name: " + inName);
        }
        /// <summary>
        /// get a field by its name
        /// </summary>
        /// <param name="inName">Name of Field Want To Get</param>
        /// <returns>value of field</returns>
        public ElmevelEntitiyFields getByName(string inName)
        {
            foreach (ElmevelEntitiyFields item in fileds)
            {
                if (item.name.Equals(inName)) return item;
            }
            throw new Exception("(ElmevelDatabaseEntitiesClass.get) field not found. name: " + inName);
        }

        /// <summary>
        /// update or fill the object by a datarow
        /// </summary>
        /// <param name="inRow">data row for use</param>
        /// <returns>true for compelete successfully</returns>
        public bool fillFromDataRow(DataRow inRow)
        {
            try
            {
                // If a column is missing, the fields before it have already changed, so the object
                // is left partly filled.
                foreach (ElmevelEntitiyFields field in fileds)
                    field.value = inRow[field.name];
            }
            catch (Exception ex)
            {
                // Uses this object's ToString, which is the type name unless a subclass overrides
                // it.
                errorMessage = string.Format("({0}) {1}", this, ex.Message);
                return false;
            }
            return true;
        }
    }
    /// <summary>
    /// One column of an entity: its name, type, value and maximum length.
    /// </summary>
    public class ElmevelEntitiyFields
    {
        // --- System Vars ---
        private string _name;                           //field name
        private ElmevelDatabaseFieldTypes _type;         //field type from ElmevelDatabaseFieldTypes
        private object _value;                          //field value
        /// <summary>
        /// A byte, so at most 255.
        /// </summary>
        private byte _lenght;                           //field lenght max
        private bool _isQuotationNeed;



        // --- Get & Set Interface Tools ---
        /// <summary>
        /// field name
        /// </summary>
        public string name
        {
            get { return this._name; }
            set { this._name = value; }
        }

        /// <summary>
        /// field type from ElmevelDatabaseFieldTypes
        /// </summary>
        public ElmevelDatabaseFieldTypes type
        {
            get { return this._type; }
            set { this._type = value; }
        }

        /// <summary>
        /// field value
        /// </summary>
        public object value
        {
            get { return this._value; }
            set { this._value = value; }

        }

        /// <summary>
        /// field lenght max
        /// </summary>
        public byte lenght
        {
            get { return this._lenght; }
            set { this._lenght = value; }
        }

        public bool isQuotationNeed
        {
            get { return this._isQuotationNeed; }
            set { this._isQuotationNeed = value; }
        }



        // --- Constructior ---
        public ElmevelEntitiyFields(string inName, ElmevelDatabaseFieldTypes intype, byte inLenght, object inDefaultValue)
        {
            this.name = inName;
            this.type = intype;
            this.value = inDefaultValue;
            this.lenght = inLenght;

            //Auto Calculate If Is Qoutation Needed
            if (this.type == ElmevelDatabaseFieldTypes.VARCHAR || this.type == ElmevelDatabaseFieldTypes.DATETIME)
                this.isQuotationNeed = true;
            else
                this.isQuotationNeed = false;
        }

        // --- Value Converters ---
        public int ToInt(int inDefault)
        {
            int result;
            // A null value throws here; DBNull gives "" and falls back to the default.
            if (!int.TryParse(value.ToString(), out result))
                result = inDefault;
            return result;
        }
        public long ToLong(long inDefault)
        {
            long result;
            if (!long.TryParse(value.ToString(), out result))
                result = inDefault;
            return result;
        }


        public override string ToString()
        {
            return string.Format("{0}", this.value);
        }
    }


    //**************************Extensions
    public static class ElmevelSafeConverters
    {
        public static int StringToInt(string strValue, int inDefault)
        {
            int result;
            // A null or empty string, or one out of range, gives the default.
            if (!int.TryParse(strValue, out result))
                result = inDefault;
            return result;
        }
        public static long StringToLong(string strValue, long inDefault)
        {
            long result;
            if (!long.TryParse(strValue, out result))
                result = inDefault;
            return result;
        }
    }
}
