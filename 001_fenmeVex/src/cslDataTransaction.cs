// Several statements on one connection of a talvilixData, kept or undone together (server side).
using System;
using System.Data.Common;

namespace fenmeVex
{
    /// <summary>
    /// Groups SQL statements, queries and scalar reads on one connection of a talvilixData inside a
    /// single database transaction, so that they are kept or undone together. Start opens the
    /// connection and begins the transaction, and every later call goes through Run, which fails at
    /// once with errors set when no transaction is open. A failing command or a failing Commit
    /// rolls back and disposes both connection and transaction, so the object has to be started
    /// again before it can be used. Errors are not thrown: they are reported through a ref flag and
    /// logged through the talvilixData's LogDbError.
    /// </summary>
    public class cslDataTransaction
    {
        /// <summary>
        /// Supplies the connection, builds the commands and logs errors; it stays for the object's
        /// lifetime, while the connection and transaction fields are replaced by Start and cleared
        /// by Close.
        /// </summary>
        private readonly talvilixData _dc;
        private DbConnection _Connection;
        private DbTransaction _Transaction;

        public cslDataTransaction(talvilixData dc)
        {
            _dc = dc;
        }

        public talvilixData dc => _dc;

        /// <summary>
        /// Only ever sets errors to true, never back to false, so one flag can collect failures
        /// across several calls.
        /// </summary>
        public void Start(ref bool errors)
        {
            try
            {
                _Connection = _dc.OpenConnection();
                _Transaction = _Connection.BeginTransaction();
            }
            catch (Exception ex)
            {
                errors = true;
                _dc.LogDbError(ex, string.Empty, "Transaction Start");
                // Disposes whatever part was opened, for example a connection whose
                // BeginTransaction threw, and leaves both fields null so later calls report
                // errors.
                Close();
            }
        }

        /// <summary>
        /// A failed statement undoes the whole transaction (before the error is logged on a connection of its own),
        /// so later statements and Commit report errors.
        /// </summary>
        public void ExecuteSQLStatement(string commandText, ref bool errors)
        {
            Run(commandText, ref errors, false, out _);
        }

        /// <summary>
        /// The flag is dropped, but a failure still rolls back and is logged.
        /// </summary>
        public void ExecuteSQLStatement(string commandText)
        {
            bool errors = false;
            ExecuteSQLStatement(commandText, ref errors);
        }

        /// <summary>The query's rows, read inside the transaction; a failure undoes it like a failed statement.</summary>
        public System.Data.DataTable GetDataTable(string commandText, ref bool errors)
        {
            object value;
            // Passing null as scalar selects the reader path; when Run fails the result is null,
            // not a partly filled table.
            return Run(commandText, ref errors, null, out value) ? (System.Data.DataTable)value : null;
        }

        public object GetScalarValue(string commandText, ref bool errors)
        {
            object value;
            // Returns null both when the command failed and when it returned no row, so errors is
            // the only way to tell the two apart.
            Run(commandText, ref errors, true, out value);
            return value;
        }

        public void Commit(ref bool errors)
        {
            // After a failed statement, the rollback has already cleared _Transaction, so Commit
            // reports an error instead of committing nothing.
            if (_Transaction == null)
            {
                errors = true;
                return;
            }
            try
            {
                _Transaction.Commit();
            }
            catch (Exception ex)
            {
                errors = true;
                // RollBack ignores its own failure and always closes the connection.
                RollBack();
                _dc.LogDbError(ex, string.Empty, "Transaction Commit");
                return;
            }
            // On success the connection is released here; the failure path is closed inside
            // RollBack.
            Close();
        }

        public void Commit()
        {
            bool errors = false;
            Commit(ref errors);
        }

        public void RollBack()
        {
            try
            {
                // The null check lets RollBack be called before Start or after Close.
                _Transaction?.Rollback();
            }
            catch (Exception)
            {
                // Already undone by the database.
            }
            Close();
        }

        /// <summary>
        /// scalar has three states: null reads a DataTable, true runs ExecuteScalar and false runs
        /// ExecuteNonQuery. It also chooses the label that is logged on failure.
        /// </summary>
        private bool Run(string commandText, ref bool errors, bool? scalar, out object value)
        {
            value = null;
            if (_Transaction == null)
            {
                errors = true;
                return false;
            }
            try
            {
                using (DbCommand cmd = talvilixData.CreateCommand(_Connection, commandText, _Transaction))
                {
                    if (scalar == null)
                    {
                        var table = new System.Data.DataTable();
                        // Load reads the reader to its end before the using block disposes it.
                        using (DbDataReader reader = cmd.ExecuteReader()) table.Load(reader);
                        value = table;
                    }
                    else if (scalar.Value) value = cmd.ExecuteScalar();
                    else cmd.ExecuteNonQuery();
                }
                return true;
            }
            catch (Exception ex)
            {
                errors = true;
                // The rollback also closes the connection, so no further statement can run in this
                // transaction.
                RollBack();
                _dc.LogDbError(ex, commandText, scalar == null ? "Transaction GetDataTable" : scalar.Value ? "Transaction GetScalarValue" : "Transaction ExecuteSQLStatement");
                return false;
            }
        }

        private void Close()
        {
            // The transaction is disposed before its connection, and both are set to null so that
            // Run and Commit see no open transaction.
            _Transaction?.Dispose();
            _Transaction = null;
            _Connection?.Dispose();
            _Connection = null;
        }
    }
}
