/*
 * Builds statements against one table named at construction, from a list of name and value pairs
 * gathered through fieldsAdd. Each value is stored already rendered as SQL text: strings quoted
 * with doubled single quotes, bools and integers as plain text. insert() and edit() read the whole
 * list but do not empty it, so pairs pile up across calls until fieldsClear or insert(fields)
 * clears them. delete and select take raw WHERE and ORDER text. All statements run through one
 * owned ElmevelDBWorkers, and failures surface as false plus errorMessage.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;

namespace EvvaNex
{
    public class ElmevelTableWorkers : IDisposable
    {

        private ElmevelDBWorkers _dbWorker = null;

        /// <summary>
        /// Keeps pairs in the order they were added; duplicates are kept, so the same column can
        /// appear twice.
        /// </summary>
        private List<ElmevelTableWorkerParameters> _parameters = new List<ElmevelTableWorkerParameters>();

        public string errorMessage
        {
            get => _errorMessage;

            private set => _errorMessage = value;
        }

        public string tableName
        {
            get => _tableName;
            set => _tableName = value;
        }

        public ElmevelTableWorkers(string inTableName, ElmevelDatabase inDatabase)
        {
            tableName = inTableName;
            _dbWorker = new ElmevelDBWorkers(inDatabase);

        }

        /// <summary>
        /// A bool is written as the text True or False.
        /// </summary>
        public void fieldsAdd(string inName, bool inValue)
        {
            addParameters(inName, string.Format("{0}", inValue));
        }

        public void fieldsAdd(string inName, Int64 inValue)
        {
            addParameters(inName, string.Format("{0}", inValue));
        }

        /// <summary>
        /// Quotes are doubled and the result wrapped, so O'Neil becomes 'O''Neil'; a null string
        /// becomes ''.
        /// </summary>
        public void fieldsAdd(string inName, string inValue)
        {
            addParameters(inName, string.Format("'{0}'", string.Format("{0}", inValue).Replace("'", "''")));
        }

        private void addParameters(string inName, string inValue)
        {
            _parameters.Add(new ElmevelTableWorkerParameters(inName, inValue));
        }

        /// <summary>
        /// Empties the pair list so the next insert or edit starts with no columns.
        /// </summary>
        public void fieldsClear(string inName, string inValue)
        {
            _parameters.Clear();
        }

        #region Data Access
        /// <summary>
        /// Quoted fields go through fieldsAdd(string) to get quoting and escaping. Other fields are
        /// formatted with the invariant culture and stored as they are, so 2.5 stays "2.5".
        /// </summary>
        public void insert(ElmevelEntitiyFields[] inFields)
        {
            // The fields replace the parameters; AUTOINCREMENT is left to the database, as in
            // ElmevelDAO.insert.
            _parameters.Clear();
            foreach (var item in inFields)
            {
                if (item.type == ElmevelDatabaseFieldTypes.AUTOINCREMENT)
                    continue;

                if (item.isQuotationNeed)
                    fieldsAdd(item.name, string.Format("{0}", item.value));
                else addParameters(item.name, string.Format(CultureInfo.InvariantCulture, "{0}", item.value));
            }
            insert();
        }

        /// <summary>
        /// After fieldsAdd("Name", "Ann") and fieldsAdd("Age", 30L), this sends INSERT INTO t
        /// (Name,Age) VALUES ('Ann',30).
        /// </summary>
        public bool insert()
        {
            try
            {

                string fieldNames = "",
                       values = "";

                foreach (var item in _parameters)
                {
                    fieldNames += string.Format("{0},", item.name);
                    values += string.Format("{0},", item.value);
                }

                if (fieldNames.Length > 0)
                    fieldNames = fieldNames.Substring(0, fieldNames.Length - 1);

                if (values.Length > 0)
                    values = values.Substring(0, values.Length - 1);

                _dbWorker.SqlCommand = string.Format("INSERT INTO {0} ({1}) VALUES ({2})", tableName, fieldNames, values);

                if (!_dbWorker.ExecuteNonQuery())
                {
                    errorMessage = string.Format("({0}) {1}", this, _dbWorker.errorMessage);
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
        /// Sets each stored pair as name=value. An empty inWHERE leaves no WHERE clause, so the
        /// database applies the update to every row of the table.
        /// </summary>
        public bool edit(string inWHERE)
        {
            try
            {

                if (inWHERE.Length > 0)
                    inWHERE = string.Format("WHERE {0}", inWHERE);

                string fields = "";

                foreach (var item in _parameters)
                {
                    fields += string.Format("{0}={1},", item.name, item.value);
                }
                if (fields.Length > 0)
                    fields = fields.Substring(0, fields.Length - 1);



                _dbWorker.SqlCommand = string.Format("UPDATE {0} SET {1} {2}", tableName, fields, inWHERE);

                if (!_dbWorker.ExecuteNonQuery())
                {
                    errorMessage = string.Format("({0}) {1}", this, _dbWorker.errorMessage);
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
        /// An empty inWHERE produces DELETE FROM with no condition, which removes every row of the
        /// table.
        /// </summary>
        public bool delete(string inWHERE)
        {
            try
            {
                if (inWHERE.Length > 0)
                    inWHERE = string.Format("WHERE {0}", inWHERE);

                _dbWorker.SqlCommand = string.Format("DELETE FROM {0} {1}", tableName, inWHERE);

                if (!_dbWorker.ExecuteNonQuery())
                {
                    errorMessage = string.Format("({0}) {1}", this, _dbWorker.errorMessage);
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
        /// Returns the whole result as a DataTable; outList stays null on failure.
        /// </summary>
        public bool select(string inWHERE, string inORDER, out DataTable outList)
        {
            outList = null;
            try
            {
                if (inWHERE.Length > 0)
                    inWHERE = string.Format("WHERE {0}", inWHERE);

                if (inORDER.Length > 0)
                    inORDER = string.Format("ORDER BY {0}", inORDER);

                _dbWorker.SqlCommand = string.Format("SELECT * FROM {0} {1} {2}", tableName, inWHERE, inORDER);

                if (!_dbWorker.ExecuteReader(out outList))
                {
                    errorMessage = string.Format("({0}) {1}", this, _dbWorker.errorMessage);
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
        #endregion
        #region IDisposible
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {

                if (_dbWorker != null)
                    _dbWorker.Dispose();
            }
        }

        ~ElmevelTableWorkers()
        {
            Dispose(false);
        }
        #endregion

        #region Models
        /// <summary>
        /// One pending column assignment, whose value is already in SQL literal form; ToString
        /// renders it as "name = value".
        /// </summary>
        private class ElmevelTableWorkerParameters
        {
            public ElmevelTableWorkerParameters(string inName, string inValue)
            {
                name = inName;
                value = inValue;
            }

            public string name;
            public string value;


            public override string ToString()
            {
                return string.Format("{0} = {1}", name, value);
            }
        }

        private string _tableName;
        private string _errorMessage;
        #endregion


    }
}
