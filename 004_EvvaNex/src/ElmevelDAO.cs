/*
 * Builds SQL text for selecting, deleting, updating, inserting and creating tables, either from
 * entity objects or from clauses the caller supplies. Entity objects supply the table name, an
 * identifier field and a field list. Every method writes its statement into the SqlCommand
 * property of one shared ElmevelDBWorkers and then runs it, so the command must be set right
 * before each execute. Each public method reports success as a bool. On failure, errorMessage
 * holds this object's text followed by the worker's message or the exception message. Disposing
 * this object disposes the worker, which in turn disposes its connection.
 */
using System;
using System.Data;
using System.ComponentModel;
using System.Globalization;

namespace EvvaNex
{
    public class ElmevelDAO : IDisposable
    {



        #region globalvars
        /// <summary>
        /// Created once in the constructor, shared by every method and disposed in Dispose(true);
        /// each call overwrites its SqlCommand.
        /// </summary>
        private readonly ElmevelDBWorkers _dbWorker = null;

        /// <summary>
        /// Assigned only when a call fails and never cleared on success, so it is meaningful only
        /// right after a false return.
        /// </summary>
        public string errorMessage
        {
            get => _errorMessage;

            private set => _errorMessage = value;
        }

        string _errorMessage;
        #endregion

        #region constructors & properties

        public ElmevelDAO(ElmevelDatabase inDatabase)
        {
            _dbWorker = new ElmevelDBWorkers(inDatabase);
        }

        #endregion

        #region IDisposible
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// A finalizer passes false, so only an explicit Dispose disposes the worker.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {

                if (_dbWorker != null)
                    _dbWorker.Dispose();
            }
        }

        ~ElmevelDAO()
        {
            Dispose(false);
        }
        #endregion

        #region dataAcessLogiks 

        /// <summary>
        /// Loads every row of T's table into a new BindingList of T. A null inWHERE or inORDER
        /// throws inside the try, which is caught, so the method returns false with errorMessage
        /// set instead of throwing.
        /// </summary>
        public bool select<T>(string inWHERE,
                              string inORDER,
                              out BindingList<T> outList)
                      where T : ElmevelDatabaseEntitiesClass, new()
        {
            outList = null;
            try
            {
                // "Id=3" becomes "WHERE Id=3"; an empty string adds nothing, leaving only extra
                // spaces in the statement.
                if (inWHERE.Length > 0)
                    inWHERE = string.Format("WHERE {0}", inWHERE);

                if (inORDER.Length > 0)
                    inORDER = string.Format("ORDER BY {0}", inORDER);


                // This instance exists only to read tableName; each row gets its own fresh T
                // below.
                T entity = new T();

                _dbWorker.SqlCommand = string.Format("SELECT * FROM {0} {1} {2}", entity.tableName, inWHERE, inORDER);

                if (!_dbWorker.ExecuteReader(out DataTable dt))
                {
                    errorMessage = string.Format("({0}){1}", this, _dbWorker.errorMessage);
                    return false;
                }

                // outList stays null on any failure; when no row matches, it is an empty list
                // rather than null.
                outList = new BindingList<T>();

                foreach (DataRow dr in dt.Rows)
                {
                    var rowEntity = new T();

                    rowEntity.fillFromDataRow(dr);

                    outList.Add(rowEntity);
                }

                return true;
            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}", this, ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Same clause building as the generic overload, but tableName is used exactly as given and
        /// the raw DataTable is returned.
        /// </summary>
        public bool select(string tableName,
                             string inWHERE,
                             string inORDER,
                             out DataTable outList)
        {
            outList = null;
            try
            {
                if (inWHERE.Length > 0)
                    inWHERE = string.Format("WHERE {0}", inWHERE);

                if (inORDER.Length > 0)
                    inORDER = string.Format("ORDER BY {0}", inORDER);


                _dbWorker.SqlCommand = string.Format("SELECT * FROM {0} {1} {2}", tableName, inWHERE, inORDER);
               
                if (!_dbWorker.ExecuteReader( out outList))
                {
                    errorMessage = string.Format("({0}){1}", this, _dbWorker.errorMessage);
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}", this, ex.Message);
                return false;
            }
        }


        /// <summary>
        /// Deletes the row whose identifier column equals the entity's identifier value.
        /// </summary>
        public bool delete(ElmevelDatabaseEntitiesClass inEntity)
        {
            try
            {
                string cause = string.Format("WHERE {0}=",
                                              inEntity.identifier.name);

                // A quoted value has its single quotes doubled, so O'Neil gives WHERE
                // Name='O''Neil'. Other values use the invariant culture, so 2.5 stays "2.5"
                // instead of "2,5".
                if (inEntity.identifier.isQuotationNeed)
                    cause = string.Format("{0}'{1}'", cause, escapeQuotes(inEntity.identifier.value));
                else cause = string.Format(CultureInfo.InvariantCulture, "{0}{1}", cause, inEntity.identifier.value);

                _dbWorker.SqlCommand = string.Format("DELETE FROM {0} {1}",
                                                     inEntity.tableName,
                                                     cause);


                if (!_dbWorker.ExecuteNonQuery())
                {
                    errorMessage = string.Format("({0}){1}", this, _dbWorker.errorMessage);
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}", this, ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Updates the row matched by the identifier, setting every field except AUTOINCREMENT
        /// ones. This includes the identifier itself when it is not AUTOINCREMENT.
        /// </summary>
        public bool edit(ElmevelDatabaseEntitiesClass inEntity)
        {
            try
            {
                string cause = string.Format("WHERE {0}=",
                                              inEntity.identifier.name);

                if (inEntity.identifier.isQuotationNeed)
                    cause = string.Format("{0}'{1}'", cause, escapeQuotes(inEntity.identifier.value));
                else cause = string.Format(CultureInfo.InvariantCulture, "{0}{1}", cause, inEntity.identifier.value);

                string fields = "";
                // For fields Name="Ann" (quoted) and Age=30 (unquoted), the list becomes
                // "Name='Ann',Age=30,"; the trailing comma is removed below.
                foreach (var item in inEntity.fileds)
                {
                    if (item.type == ElmevelDatabaseFieldTypes.AUTOINCREMENT)
                        continue;

                    if (item.isQuotationNeed)
                        fields += string.Format("{0}='{1}',", item.name, escapeQuotes(item.value));
                    else fields += string.Format(CultureInfo.InvariantCulture, "{0}={1},", item.name, item.value);
                }

                // If every field is AUTOINCREMENT, fields stays empty and nothing follows SET.
                if (fields.Length > 0)
                    fields = fields.Substring(0, fields.Length - 1);

                _dbWorker.SqlCommand = string.Format("UPDATE {0} SET {1} {2}",
                                                     inEntity.tableName,
                                                     fields,
                                                     cause);


                if (!_dbWorker.ExecuteNonQuery())
                {
                    errorMessage = string.Format("({0}){1}", this, _dbWorker.errorMessage);
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}", this, ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Column names and values are appended in the same loop, so their positions always match.
        /// AUTOINCREMENT fields are left out so the database assigns them.
        /// </summary>
        public bool insert(ElmevelDatabaseEntitiesClass inEntity)
        {
            try
            {
                string fieldNames = "",
                       values = "";


                foreach (var item in inEntity.fileds)
                {
                    if (item.type == ElmevelDatabaseFieldTypes.AUTOINCREMENT)
                        continue;

                    fieldNames += string.Format("{0},", item.name);

                    if (item.isQuotationNeed)
                        values += string.Format("'{0}',", escapeQuotes(item.value));
                    else values += string.Format(CultureInfo.InvariantCulture, "{0},", item.value);
                }

                if (fieldNames.Length > 0)
                    fieldNames = fieldNames.Substring(0, fieldNames.Length - 1);

                if (values.Length > 0)
                    values = values.Substring(0, values.Length - 1);

                _dbWorker.SqlCommand = string.Format("INSERT INTO {0} ({1}) VALUES ({2})",
                                                     inEntity.tableName,
                                                     fieldNames,
                                                     values);


                if (!_dbWorker.ExecuteNonQuery())
                {
                    errorMessage = string.Format("({0}){1}", this, _dbWorker.errorMessage);
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}", this, ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Each field adds ", name TYPE", where TYPE is the enum name with underscores turned into
        /// spaces; VARCHAR also gets its length, and every column is NOT NULL. For Id
        /// (AUTOINCREMENT, the identifier) and Name (VARCHAR, 20), this gives "CREATE TABLE t ( Id
        /// AUTOINCREMENT NOT NULL  PRIMARY KEY , Name VARCHAR(20) NOT NULL )".
        /// </summary>
        public bool createTable(ElmevelDatabaseEntitiesClass inEntity)
        {
            string cmd = "";
            try
            {
                foreach ( var item in inEntity.fileds)
                {
                    cmd = string.Format("{0}, {1} {2}", 
                                         cmd,
                                         item.name, 
                                         item.type.ToString().Replace("_", " "));

                    if (item.type == ElmevelDatabaseFieldTypes.VARCHAR)
                        cmd = string.Format("{0}({1})", cmd, item.lenght) ;

                    cmd += " NOT NULL ";

                    // This is a reference comparison, so the identifier must be the same object
                    // that appears in fileds.
                    if (item == inEntity.identifier)
                        cmd += " PRIMARY KEY ";
                }

                // Substring(1) drops the leading comma. With no fields, cmd is empty and Substring
                // throws; the exception is caught and the method returns false.
                _dbWorker.SqlCommand = string.Format("CREATE TABLE {0} ({1})",
                                                     inEntity.tableName,
                                                     cmd.Substring(1));

                if (!_dbWorker.ExecuteNonQuery())
                {
                    errorMessage = string.Format("({0}){1}", this, _dbWorker.errorMessage);
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}", this, ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Formats any value as text (string.Format turns null into an empty string), then doubles
        /// each single quote for use inside a quoted SQL literal.
        /// </summary>
        private static string escapeQuotes(object inValue)
        {
            return string.Format("{0}", inValue).Replace("'", "''");
        }
        #endregion



    }
}
