using System;
using System.ComponentModel;
using System.Data;
using EvvaNex;

namespace AlroNia
{
    /// <summary>
    /// the class implements the "personal information" entity of "EmployeeManagementSystem"... the entity is used for defining "person" on the system
    /// also implements some static functions for access for save or get a list of items
    /// </summary>
    public class ElmevelEmployeePersonalInfo : ElmevelDatabaseEntitiesClass
    {
        /// <summary>
        /// name of table that stored in Database
        /// </summary>
        public const string TableName = "LtblEmployeesPersonal";

        /// <summary>
        /// the static property keeped last error message of static functions
        /// </summary>
        public static string errorMessage { get; set; }

        /// <summary>
        /// constrctor... only fills an array of "ElmevelEntitiyFields" that defines table fields
        /// </summary>
        public ElmevelEmployeePersonalInfo()
        {
            // The order and names here must match the columns of LtblEmployeesPersonal, because
            // getByName, setByName and fillFromDataRow look fields up by these names. The numbers
            // are the text lengths and the last value is each field's default. mID starts at -1
            // until a saved id is read back.
            this.tableName = TableName;
            this.fileds = new ElmevelEntitiyFields[]{
                new ElmevelEntitiyFields("mID",ElmevelDatabaseFieldTypes.AUTOINCREMENT,0,-1),
                new ElmevelEntitiyFields("mName",ElmevelDatabaseFieldTypes.VARCHAR,30,""),
                new ElmevelEntitiyFields("mFamily",ElmevelDatabaseFieldTypes.VARCHAR,30,"-ناشناس-"),
                new ElmevelEntitiyFields("mPicture",ElmevelDatabaseFieldTypes.VARCHAR,255,""),
                new ElmevelEntitiyFields("mDateUser",ElmevelDatabaseFieldTypes.VARCHAR,50,"")
            };
        }

        /// <summary>
        /// "picture" file path of "person"... accessing to "mPicture" field is easier
        /// </summary>
        public string picture
        {
            get
            {
                // This throws if mPicture holds null. It works while the field keeps its ""
                // default or a loaded value.
                return this.getByName("mPicture").value.ToString();
            }
            set
            {
                this.setByName("mPicture", value);
            }
        }

        /// <summary>
        /// makes a fullname from "name" and "family" fields of this entity
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // The full name is name, one space, then family. An empty name gives a leading space,
            // for example " Smith".
            return string.Format("{0} {1}",
                this.getByName("mName").value,
                this.getByName("mFamily").value
                );
        }

        /// <summary>
        /// makes a list of "ElmevelEmployeePersonalInfo" entites from database
        /// </summary>
        /// <param name="outList">returns all of "ElmevelEmployeePersonalInfo" entites on this output (by out key) if operation was successful</param>
        /// <param name="inDatabase">database for selecting data</param>
        /// <returns>returns true if operation was successful</returns>
        public static bool list(out BindingList<ElmevelEmployeePersonalInfo> outList, ElmevelDatabase inDatabase)
        {
            // outList stays null on any failure, so callers must check the result before using the
            // list.
            outList = null;

            try
            {
                using (ElmevelDAO li = new ElmevelDAO(inDatabase))
                {
                    DataTable tblTmp = null;
                    if (li.select(TableName, "", "", out tblTmp) == true)
                    {
                        // The list is created only after a successful select, so an empty table
                        // gives an empty list and true, not null.
                        outList = new BindingList<ElmevelEmployeePersonalInfo>();
                        foreach (DataRow itmRow in tblTmp.Rows)
                        {
                            ElmevelEmployeePersonalInfo itmPersonalInfo = new ElmevelEmployeePersonalInfo();
                            // Each row gets its own new entity, so every item in the list has its
                            // own field array and none is shared.
                            itmPersonalInfo.fillFromDataRow(itmRow);

                            outList.Add(itmPersonalInfo);
                        }
                        return true;
                    }
                    else
                    {
                        // errorMessage is static and shared by every call, so it holds only the
                        // most recent failure and is never cleared on success.
                        errorMessage = string.Format("({0}){1}",
                            typeof(ElmevelEmployeePersonalInfo),
                            li.errorMessage
                            );
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception, including one from the DAO constructor or from reading rows, is
                // turned into false with its message, so no exception reaches the caller.
                errorMessage = string.Format("({0}) {1}",
                    typeof(ElmevelEmployeePersonalInfo),
                    ex.Message
                    );
                return false;
            }
        }

        /// <summary>
        /// saves a new entity of "ElmevelEmployeePersonalInfo"
        /// </summary>
        /// <param name="inItem">item that must be saved on databse</param>
        /// <param name="inDatabase">database that item must be saved on it</param>
        /// <param name="inDateUser">date that save occurs</param>
        /// <returns>returns true if operation was successful</returns>
        public static bool insert(ElmevelEmployeePersonalInfo inItem, ElmevelDatabase inDatabase, string inDateUser)
        {
            try
            {
                using (ElmevelDAO li = new ElmevelDAO(inDatabase))
                {
                    // The date/user stamp is written into the item itself before the insert, so
                    // the caller's object keeps the new value even when the insert fails.
                    inItem.setByName("mDateUser", inDateUser);

                    if (li.insert(inItem) == true)
                    {
                        return true;
                    }
                    else
                    {
                        errorMessage = string.Format("({0}){1}",
                            typeof(ElmevelEmployeePersonalInfo),
                            li.errorMessage
                            );
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}",
                    typeof(ElmevelEmployeePersonalInfo),
                    ex.Message
                    );
                return false;
            }
        }

        /// <summary>
        /// edit an "ElmevelEmployeePersonalInfo" entity
        /// </summary>
        /// <param name="inItem">item that must be edited on databse</param>
        /// <param name="inDatabase">database that item must be edit on it</param>
        /// <param name="inDateUser">date that edit occurs</param>
        /// <returns>returns true if operation was successful</returns>
        public static bool edit(ElmevelEmployeePersonalInfo inItem, ElmevelDatabase inDatabase, string inDateUser)
        {
            try
            {
                using (ElmevelDAO li = new ElmevelDAO(inDatabase))
                {
                    // As in insert, the stamp is set on the caller's item first, so a failed edit
                    // still leaves the new value in memory.
                    inItem.setByName("mDateUser", inDateUser);

                    if (li.edit(inItem) == true)
                    {
                        return true;
                    }
                    else
                    {
                        errorMessage = string.Format("({0}){1}",
                            typeof(ElmevelEmployeePersonalInfo),
                            li.errorMessage
                            );
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}",
                    typeof(ElmevelEmployeePersonalInfo),
                    ex.Message
                    );
                return false;
            }
        }

        /// <summary>
        /// deletes a "ElmevelEmployeePersonalInfo" entity
        /// </summary>
        /// <param name="inItem">item that must be deleted from databse</param>
        /// <param name="inDatabase">database that item must be deleted from it</param>
        /// <returns>returns true if operation was successful</returns>
        public static bool delete(ElmevelEmployeePersonalInfo inItem, ElmevelDatabase inDatabase)
        {
            try
            {
                using (ElmevelDAO li = new ElmevelDAO(inDatabase))
                {
                    // Nothing in this class sets the date/user stamp before a delete, unlike
                    // insert and edit.
                    if (li.delete(inItem) == true)
                    {
                        return true;
                    }
                    else
                    {
                        errorMessage = string.Format("({0}){1}",
                            typeof(ElmevelEmployeePersonalInfo),
                            li.errorMessage
                            );
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}",
                   typeof(ElmevelEmployeePersonalInfo),
                   ex.Message
                   );
                return false;
            }
        }

        /// <summary>
        /// gets a saved id value from database
        /// </summary>
        /// <param name="inPersonalInfo">an item that must be finded</param>
        /// <param name="outItm">output id var that contains id if operation was successful</param>
        /// <param name="inElmevelDatabase">database that tool must be find on it</param>
        /// <returns></returns>
        public static bool getSavedID(ElmevelEmployeePersonalInfo inPersonalInfo, out long outItm, ElmevelDatabase inElmevelDatabase)
        {
            // -1 is the "no id" value on every failure path, and it matches the default given to
            // mID in the constructor.
            outItm = -1;

            try
            {
                using (ElmevelDAO li = new ElmevelDAO(inElmevelDatabase))
                {
                    System.Data.DataTable tblTmp;
                    // Each value is passed through escapeSqlText before it goes inside the quotes, so
                    // a single quote in a name or path doubles instead of ending the literal. A record
                    // matches only when name, family and picture are all equal.
                    if (li.select(TableName, string.Format("(mName='{0}' AND mFamily='{1}' AND mPicture='{2}')", escapeSqlText(inPersonalInfo.getByName("mName").value), escapeSqlText(inPersonalInfo.getByName("mFamily").value), escapeSqlText(inPersonalInfo.getByName("mPicture").value)), "", out tblTmp) == true)
                    {
                        if (tblTmp.Rows.Count > 0)
                        {
                            ElmevelEmployeePersonalInfo itmTmp = new ElmevelEmployeePersonalInfo();
                            // Several saved records can share the same name, family and picture, so
                            // the last row returned is taken. Which row is last depends on the order
                            // the select gives back, because no sort text is passed.
                            itmTmp.fillFromDataRow(tblTmp.Rows[tblTmp.Rows.Count - 1]);
                            // The id is read through a converter with -1 as the fallback, so a value
                            // that cannot be parsed still returns true but with outItm = -1. Callers
                            // should check the id as well as the result.
                            outItm = ElmevelSafeConverters.StringToLong(itmTmp.getByName("mID").value.ToString(), -1);

                            return true;
                        }
                        else
                        {
                            // No record with this name, family and picture exists. The message names
                            // only the name and family, not the picture that was also used in the
                            // match.
                            errorMessage = string.Format("({0}){1} {2} {3}",
                               typeof(ElmevelEmployeePersonalInfo),
                               "employee not found. name=",
                               inPersonalInfo.getByName("mName").value,
                               inPersonalInfo.getByName("mFamily").value
                               );
                            return false;
                        }
                    }
                    else
                    {
                        errorMessage = string.Format("({0}){1}",
                            typeof(ElmevelEmployeePersonalInfo),
                            li.errorMessage
                            );
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}",
                    typeof(ElmevelEmployeePersonalInfo),
                    ex.Message
                    );
                return false;
            }
        }

        /// <summary>
        /// makes a value safe for use inside a quoted text literal of a filter
        /// </summary>
        private static string escapeSqlText(object inValue)
        {
            // Convert.ToString turns null or DBNull into an empty string, so a missing field
            // matches an empty text instead of throwing. For example, O'Brien becomes O''Brien.
            return Convert.ToString(inValue).Replace("'", "''");
        }
    }
}
