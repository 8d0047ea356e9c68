/*
 * Runs SQL text over one IDbConnection obtained from ElmevelDatabase.createConnectionObject. A
 * caller either sets SqlCommand and then calls ExecuteNonQuery or ExecuteReader, or uses the
 * overloads that set it first. Each execution opens the connection, runs one command and closes it
 * again. Exceptions are caught and turned into a false return plus errorMessage. The connection is
 * disposed with this object.
 */
using System;
using System.Data;

namespace EvvaNex
{
    public class ElmevelDBWorkers : IDisposable
    {

        #region GlobalVariables
        public string errorMessage
        {
            get => _errorMessage;
            private set => _errorMessage = value;
        }
        /// <summary>
        /// Created once and reused for every command, opened and closed around each execution.
        /// </summary>
        private readonly IDbConnection _connction = null;

        /// <summary>
        /// Holds the last statement set; it is not cleared after it runs.
        /// </summary>
        public string SqlCommand
        {
            get => sqlCommand;
            set => sqlCommand = value;
        }
        #endregion

        #region ObjectFunctions
        public ElmevelDBWorkers(ElmevelDatabase inDatabase)
        {
            _connction = inDatabase.createConnectionObject();
        }

        public bool ExecuteNonQuery(string inSQLCommand)
        {
            SqlCommand = inSQLCommand;
            return ExecuteNonQuery();
        }

        /// <summary>
        /// The affected-row count is discarded; only success or failure is reported.
        /// </summary>
        public bool ExecuteNonQuery()
        {
            try
            {
                _connction.Open();

                using (var cmd = _connction.CreateCommand())
                {
                    cmd.CommandText = SqlCommand;

                    cmd.ExecuteNonQuery();
                }

                _connction.Close();
                return true;

            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}", this, ex.Message);

                // Open itself may be what failed, so the connection is closed only if it is
                // actually open.
                if (_connction.State == ConnectionState.Open)
                    _connction.Close();

                return false;
            }
        }

        public bool ExecuteReader(string inSQLCommand, out DataTable outResult)
        {
            SqlCommand = inSQLCommand;
            return ExecuteReader(out outResult);
        }


        /// <summary>
        /// Loads every row into a new DataTable before the connection closes, so the result stays
        /// usable afterwards.
        /// </summary>
        public bool ExecuteReader(out DataTable outResult)
        {
            outResult = null;
            try
            {
                _connction.Open();

                using (var cmd = _connction.CreateCommand())
                {
                    cmd.CommandText = SqlCommand;
                    using (var reader = cmd.ExecuteReader())
                    {
                        outResult = new DataTable();
                        outResult.Load(reader);
                    }

                    _connction.Close();
                }

                return true;

            }
            catch (Exception ex)
            {
                errorMessage = string.Format("({0}) {1}", this, ex.Message);
                // outResult is reset so a partly loaded table is never returned on failure.
                outResult = null;

                if (_connction.State == ConnectionState.Open)
                    _connction.Close();

                return false;
            }
        }
        #endregion

        private string _errorMessage;
        private string sqlCommand;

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

                if (_connction != null)
                    _connction.Dispose();
            }
        }

        ~ElmevelDBWorkers()
        {
            Dispose(false);
        }

        #endregion

    }
}
