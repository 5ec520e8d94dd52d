/*
 * Keeps business-object state in an in-memory dictionary that sits in front of a SQL Server store
 * reached through stored procedures. Get loads a missing key from the database once, deserializes
 * it and caches it; Set changes only the dictionary; Save serializes every non-null entry, writes
 * it with the short or the long insert procedure depending on its size, and then empties the
 * dictionary. Remove deletes a key both from memory and from the database. The four commands are
 * built on first use and reused across calls, with their parameters overwritten each time and
 * their connection opened and closed around each call.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Web.UI;
using System.Web.Security;
using Milerel.Logging;
using Milerel.Web.Common.Exceptions;

namespace Milerel.Web.Common.State.Impl.BOCPersistence
{
    public class AdoBocState : IBocState
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        private const int ID_LENGTH = 88;
        private const int ITEM_SHORT_LENGTH = 7000;

        /// <summary>
        /// Lazily built by the matching private properties below; each command owns its own
        /// SqlConnection.
        /// </summary>
        private SqlCommand _cmdTempInsertLong;
        private SqlCommand _cmdTempInsertShort;
        private SqlCommand _cmdTempGet;
        private SqlCommand _cmdTempRemove;

        /// <summary>
        /// Key-to-object cache. A key mapped to null means a lookup already ran and found nothing,
        /// and Get uses ContainsKey to decide whether to query, so such a key is not queried again
        /// until Save clears it or Remove drops it.
        /// </summary>
        private Dictionary<string, object> StateItems { get; set; }

        /// <summary>
        /// Config must be set before any command property is first read, because each one builds
        /// its connection from Config.ConnectionString.
        /// </summary>
        public AdoBocState(IBocConfigSection configObj)
        {
            StateItems = new Dictionary<string, object>();
            Config = configObj;
        }

        /// <summary>
        ///     Adds the specifed state object to the state dictionary
        /// </summary>
        /// <param name="key">State key</param>
        /// <param name="boc">State object</param>
        public void Set<T>(string key, T boc)
        {
            // Null or empty keys and null values are silently ignored, so Set cannot clear an
            // entry; Remove does that.
            if (string.IsNullOrEmpty(key) || boc == null)
                return;
            if (StateItems.ContainsKey(key))
            {
                StateItems[key] = boc;
            }
            else
            {
                StateItems.Add(key, boc);
            }
            _logger.Debug(string.Format("Set key - {0} with object type - {1}", key, boc.GetType()));
        }

        /// <summary>
        ///     Gets the specified state object from the state dictionary
        /// </summary>
        /// <param name="key">State key</param>
        /// <returns>State object</returns>
        public T Get<T>(string key)
        {
            _logger.Debug(string.Format("Trying to fetch key - {0}", key));
            // Only keys absent from the dictionary reach the database; ContainsKey throws for a
            // null key.
            if (!StateItems.ContainsKey(key))
            {
                // The null placeholder is added before querying and stays even if the query
                // throws, so later Get calls for this key return default(T) without querying until
                // Save or Remove drops it.
                StateItems.Add(key, null);
                SqlDataReader dr;
                byte[] data = null;
                MemoryStream memStrm = null;
                SqlCommand cmd = TempGet;
                // Index 0 is @id; indexes 1 to 5 are the output parameters from TempGet, reset to
                // DBNull so values left from an earlier call on the reused command are not read
                // back.
                cmd.Parameters[0].Value = key;
                cmd.Parameters[1].Value = Convert.DBNull;
                cmd.Parameters[2].Value = Convert.DBNull;
                cmd.Parameters[3].Value = Convert.DBNull;
                cmd.Parameters[4].Value = Convert.DBNull;
                cmd.Parameters[5].Value = Convert.DBNull;

                try
                {
                    using (dr = SqlExecuteReader(cmd, CommandBehavior.Default))
                    {
                        if (dr != null)
                        {
                            // A returned row takes precedence; only when no row holds data is the
                            // @itemShort output used.
                            if (dr.Read()) data = (byte[])dr[0];
                        }
                    }
                    // Output parameters are only filled in once the reader is closed.
                    if (data == null)
                        if (cmd.Parameters[1].Value != null && cmd.Parameters[1].Value != DBNull.Value)
                            data = (byte[])cmd.Parameters[1].Value;

                    // Closed here because SqlExecuteReader leaves the connection open on success
                    // and CommandBehavior.Default does not close it with the reader.
                    cmd.Connection.Close();

                    if (data != null)
                    {
                        using (memStrm = new MemoryStream(data))
                        {
                            var value = SerializationUtils.DeserializeData(memStrm,false);
                            // Replaces the null placeholder with the loaded object.
                            StateItems[key] = value;
                            _logger.Debug(string.Format("Retrieved object type - {0} with key - {1}", value.GetType(),
                                key));
                        }
                    }
                }
                catch (Exception x)
                {
                    _logger.Error(
                        "ERROR: Unable to get data from MilerelBocState (please check 'MilerelBocState' database connection string configuration in web.config)",
                        x);
                    // Closes the connection if it is still open and rethrows; the null placeholder
                    // from above stays in the dictionary.
                    if (cmd.Connection.State != ConnectionState.Closed)
                        cmd.Connection.Close();
                    throw;
                }
            }

            var item = StateItems[key];

            // A null entry fails the is test, so a missing key and an entry of another type both
            // give default(T); for example a stored string asked for as int returns 0.
            if (item is T)
                return (T)StateItems[key];
            return default(T);
        }

        /// <summary>
        ///     BOC data storage in is done in db whenever a save operation occurs.
        /// </summary>
        public void Save()
        {
            _logger.Debug(string.Format("Trying to save collection having {0} items", StateItems.Count));
            foreach (var stateItem in StateItems)
            {
                // Null placeholders left by lookups that found nothing are skipped, so Save writes
                // no row for them.
                if (stateItem.Value != null)
                {
                    byte[] data;
                    int length;
                    SerializationUtils.SerializeData(stateItem.Value, ITEM_SHORT_LENGTH, out data, out length,false);

                    SqlCommand cmd = null;

                    // Uses the length reported by SerializeData, not data.Length, to pick the
                    // command.
                    if (length > ITEM_SHORT_LENGTH)
                        cmd = TempInsertLong;
                    else
                        cmd = TempInsertShort;

                    cmd.Parameters[0].Value = stateItem.Key;
                    // Size is set per item because the command object is shared by every item and
                    // every call.
                    cmd.Parameters[1].Size = length;
                    cmd.Parameters[1].Value = data;
                    // Config.TimeOut is the string from configuration, passed as given to the Int
                    // @timeout parameter.
                    cmd.Parameters[2].Value = Config.TimeOut;
                    _logger.Debug(string.Format("Trying to save item having key - {0} and value of type - {1}. SQL - {2}.", stateItem.Key, stateItem.Value.GetType(), cmd.CommandText));
                    // Each item is a separate call that opens and closes the connection. If one
                    // throws, the loop stops before Clear, so items already written stay written
                    // and all entries remain in memory.
                    SqlExecuteNonQuery(cmd);
                }
            }
            _logger.Debug("Save Operation completed.");
            // Runs only after every write succeeds; afterwards each Get reads from the database
            // again.
            StateItems.Clear();
        }

        public IBocConfigSection Config { get; set; }

        #region BOC Save Optimization

        private SqlCommand TempInsertLong
        {
            get
            {
                if (_cmdTempInsertLong == null)
                {
                    _cmdTempInsertLong = new SqlCommand("dbo.MilerelInsertStateItemLong",
                        new SqlConnection(Config.ConnectionString));
                    _cmdTempInsertLong.CommandType = CommandType.StoredProcedure;
                    // A CommandTimeout of 0 lets the command wait without limit; the other three
                    // commands do the same.
                    _cmdTempInsertLong.CommandTimeout = 0;
                    _cmdTempInsertLong.Parameters.Add(new SqlParameter("@id", SqlDbType.NVarChar, ID_LENGTH));
                    // The declared size 8000 is overwritten with the real length in Save before
                    // each execution.
                    _cmdTempInsertLong.Parameters.Add(new SqlParameter("@itemLong", SqlDbType.Image, 8000));
                    _cmdTempInsertLong.Parameters.Add(new SqlParameter("@timeout", SqlDbType.Int));
                }
                return _cmdTempInsertLong;
            }
        }

        private SqlCommand TempInsertShort
        {
            get
            {
                if (_cmdTempInsertShort == null)
                {
                    _cmdTempInsertShort = new SqlCommand("dbo.MilerelInsertStateItemShort",
                        new SqlConnection(Config.ConnectionString));
                    _cmdTempInsertShort.CommandType = CommandType.StoredProcedure;
                    _cmdTempInsertShort.CommandTimeout = 0;
                    _cmdTempInsertShort.Parameters.Add(new SqlParameter("@id", SqlDbType.NVarChar, ID_LENGTH));
                    _cmdTempInsertShort.Parameters.Add(new SqlParameter("@itemShort", SqlDbType.VarBinary,
                        ITEM_SHORT_LENGTH));
                    _cmdTempInsertShort.Parameters.Add(new SqlParameter("@timeout", SqlDbType.Int));
                }
                return _cmdTempInsertShort;
            }
        }

        private SqlCommand TempGet
        {
            get
            {
                if (_cmdTempGet == null)
                {
                    _cmdTempGet = new SqlCommand("dbo.TempGetStateItem3",
                        new SqlConnection(Config.ConnectionString));
                    _cmdTempGet.CommandType = CommandType.StoredProcedure;
                    _cmdTempGet.CommandTimeout = 0;
                    _cmdTempGet.Parameters.Add(new SqlParameter("@id", SqlDbType.NVarChar, ID_LENGTH));
                    SqlParameter param = _cmdTempGet.Parameters.Add(new SqlParameter("@itemShort", SqlDbType.VarBinary,
                        ITEM_SHORT_LENGTH));
                    param.Direction = ParameterDirection.Output;
                    param = _cmdTempGet.Parameters.Add(new SqlParameter("@locked", SqlDbType.Bit));
                    param.Direction = ParameterDirection.Output;
                    param = _cmdTempGet.Parameters.Add(new SqlParameter("@lockAge", SqlDbType.Int));
                    param.Direction = ParameterDirection.Output;
                    param = _cmdTempGet.Parameters.Add(new SqlParameter("@lockCookie", SqlDbType.Int));
                    param.Direction = ParameterDirection.Output;
                    param = _cmdTempGet.Parameters.Add(new SqlParameter("@actionFlags", SqlDbType.Int));
                    param.Direction = ParameterDirection.Output;
                }
                return _cmdTempGet;
            }
        }

        private SqlCommand TempRemove
        {
            get
            {
                if (_cmdTempRemove == null)
                {
                    _cmdTempRemove = new SqlCommand("dbo.TempRemoveStateItem",
                        new SqlConnection(Config.ConnectionString));
                    _cmdTempRemove.CommandType = CommandType.StoredProcedure;
                    _cmdTempRemove.CommandTimeout = 0;
                    _cmdTempRemove.Parameters.Add(new SqlParameter("@id", SqlDbType.NVarChar, ID_LENGTH));
                    // Remove sets this to 1 by index before executing.
                    _cmdTempRemove.Parameters.Add(new SqlParameter("@lockCookie", SqlDbType.Int));
                }
                return _cmdTempRemove;
            }
        }
        #endregion

        /// <summary>
        /// Resets every parameter of the command to DBNull; a null command is ignored.
        /// </summary>
        private void ClearAllParameters(SqlCommand cmd)
        {
            if (cmd == null)
                return;
            foreach (SqlParameter param in cmd.Parameters)
            {
                param.Value = Convert.DBNull;
            }
        }

        /// <summary>
        /// The connection is always closed in finally. A SqlException is wrapped in
        /// MilerelPersistenceException, and any other exception is rethrown unchanged.
        /// </summary>
        private void SqlExecuteNonQuery(SqlCommand cmd)
        {
            try
            {
                // Opens only when needed; the finally block closes the connection on success and
                // on every failure.
                if (cmd.Connection.State != ConnectionState.Open)
                    cmd.Connection.Open();
                var result = cmd.ExecuteNonQuery();
                
            }
            catch (SqlException sqlex)
            {
                var msg = string.Format("ERROR: Unable to execute queries for MilerelBocState due to SqlError. (please check 'MilerelBocState' database connection string configuration in web.config)");
                var exp = new MilerelPersistenceException(msg, sqlex);
                _logger.Error("ERROR: Unable to execute queries for MilerelBocState", exp);
                throw exp;
            }
            catch (Exception ex)
            {
                _logger.Error("ERROR: Unable to execute queries for MilerelBocState", ex);
                throw;
            }
            finally
            {
                if (cmd.Connection.State != ConnectionState.Closed)
                    cmd.Connection.Close();
            }
        }


        /// <summary>
        /// On success the connection stays open for the reader, and the caller must close it. On a
        /// SqlException the connection is not closed here; the catch in Get closes it.
        /// </summary>
        private SqlDataReader SqlExecuteReader(SqlCommand cmd, CommandBehavior cmdBehavior)
        {
            try
            {
                if (cmd.Connection.State != ConnectionState.Open)
                    cmd.Connection.Open();
                return cmd.ExecuteReader(cmdBehavior);
            }
            catch (SqlException sqlex)
            {
                var msg = string.Format("ERROR: Unable to fetch from MilerelBocState (please check 'MilerelBocState' database connection string configuration in web.config)");
                var exp = new MilerelPersistenceException(msg, sqlex);
                _logger.Error("ERROR: Unable to fetch from MilerelBocState", exp);
                throw exp;
            }
            catch (Exception ex)
            {
                _logger.Error("ERROR: Unable to fetch from MilerelBocState.", ex);
                if (cmd.Connection.State != ConnectionState.Closed)
                    cmd.Connection.Close();
                throw;
            }
        }

        #region IBOCState Implementation

        /// <summary>
        /// Removes the specified state object from the state dictionary
        /// </summary>
        /// <param name="key">State key</param>
        public void Remove(string key)
        {
            _logger.Debug(string.Format("Trying to remove item with key - {0}", key));
            // The database delete runs whether or not the key was cached.
            if (StateItems.ContainsKey(key))
            {
                StateItems.Remove(key);
            }
            var cmd = TempRemove;
            cmd.Parameters[0].Value = key;
            cmd.Parameters[1].Value = 1; 
             SqlExecuteNonQuery(cmd);
             _logger.Debug(string.Format("Successfully removed item with key – {0}", key));
        }

        /// <summary>
        /// Checks if the specifed key object exists in the state dictionary
        /// </summary>
        /// <param name="key">State key</param>
        /// <returns>Existenc Flag</returns>
        public bool ContainsKey<T>(string key)
        {
            // A non-null cached entry counts as present whatever its type; otherwise Get<T> is
            // called, which may query the database.
            if (StateItems.ContainsKey(key) && StateItems[key] != null)
            {
                return true;
            }
            _logger.Debug(string.Format("Item with key – {0} was not present in memory so will check at DB.", key));
            T item = Get<T>(key);
            if (item == null)
            {
                // Drops the null placeholder left by Get so that a later Get queries the database
                // again.
                StateItems.Remove(key);
                _logger.Debug(string.Format("Item with key – {0} was not found in DB.", key));
                return false;
            }
            _logger.Debug(string.Format("Item with key – {0} found in DB.", key));
            return true;
        }

        #endregion
    }
}
