/*
 * Runs SQL Server commands either on one shared connection and transaction held in static fields,
 * or on a fresh connection per call. The shared path needs OpenConnect first, then optionally
 * subBeginTransaction, statements sent with flag 1 or through subExcuteSQL or ExcuteSQL, and
 * subEndTransaction to commit. CloseConnect rolls back anything still uncommitted. Query,
 * ExecuteSql, GetSingle, ExcuteSQL and ExecuteSqlTran catch their errors, log them through
 * PubConstant and return null, false or -1.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;

namespace DBUtility
{
    /// <summary>
    /// SQL Server 数据访问。flag 为 1 时在 OpenConnect 打开的共享连接上执行(有事务时加入事务),
    /// 否则每次调用使用自己的连接。失败时记录错误日志,Query 返回 null,ExecuteSql 返回 false。
    /// </summary>
    public static class DbHelperSQL
    {
        /// <summary>
        /// Read by OpenConnect and by every call that opens its own connection, so it must be set
        /// before any of them.
        /// </summary>
        public static string connectionString = string.Empty;
        /// <summary>
        /// Static, so every caller in the process shares one connection and one transaction. Flag-1
        /// calls join whatever tran holds at that moment, and null means no transaction.
        /// </summary>
        private static SqlConnection conn;
        private static SqlTransaction tran;

        #region 共享连接与事务
        public static void OpenConnect()
        {
            // An already open shared connection is reused; in any other state a new connection
            // replaces it.
            if (conn != null && conn.State == ConnectionState.Open) return;
            conn = new SqlConnection(connectionString);
            conn.Open();
        }

        /// <summary>
        /// 关闭共享连接;未提交的事务随之回滚。
        /// </summary>
        public static void CloseConnect()
        {
            if (tran != null)
            {
                // Rollback errors are ignored so that the connection is still disposed.
                try { tran.Rollback(); } catch { }
                tran = null;
            }
            if (conn != null)
            {
                conn.Dispose();
                conn = null;
            }
        }

        public static void subBeginTransaction()
        {
            // Requires OpenConnect to have run, since a null conn throws here.
            tran = conn.BeginTransaction();
        }

        public static void subEndTransaction()
        {
            // Requires a prior subBeginTransaction. Clearing tran afterwards makes later flag-1
            // calls run outside a transaction.
            tran.Commit();
            tran = null;
        }

        /// <summary>
        /// 在共享连接的事务中执行,出错时抛出异常(调用方据此跳过提交)。
        /// </summary>
        public static void subExcuteSQL(string SQLString, params SqlParameter[] cmdParms)
        {
            using (SqlCommand cmd = NewCommand(SQLString, conn, tran, cmdParms))
            {
                // Exceptions are not caught, so the caller sees the failure and can skip
                // subEndTransaction.
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// 同 subExcuteSQL,返回影响行数,出错返回 -1。
        /// </summary>
        public static int ExcuteSQL(string SQLString)
        {
            try
            {
                using (SqlCommand cmd = NewCommand(SQLString, conn, tran, null))
                {
                    return cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                PubConstant.WriteErrorTextNew("ExcuteSQL", SQLString + "\r\n" + ex.ToString());
                return -1;
            }
        }
        #endregion

        #region 执行与查询
        public static DataSet Query(string SQLString)
        {
            return Query(SQLString, 0);
        }

        public static DataSet Query(string SQLString, int flag, params SqlParameter[] cmdParms)
        {
            try
            {
                DataSet ds = new DataSet();
                // Flag 1 runs on the shared connection inside any open transaction. Any other
                // value opens, uses and disposes a connection of its own.
                if (flag == 1)
                {
                    Fill(ds, NewCommand(SQLString, conn, tran, cmdParms));
                }
                else
                {
                    using (SqlConnection connection = new SqlConnection(connectionString))
                    {
                        connection.Open();
                        Fill(ds, NewCommand(SQLString, connection, null, cmdParms));
                    }
                }
                // The first result set lands in a table named "ds", so callers read Tables["ds"]
                // or Tables[0].
                return ds;
            }
            catch (Exception ex)
            {
                PubConstant.WriteErrorTextNew("Query", SQLString + "\r\n" + ex.ToString());
                // Failure is signalled by null rather than an empty DataSet, so callers must check
                // before reading tables.
                return null;
            }
        }

        public static bool ExecuteSql(string SQLString)
        {
            return ExecuteSql(SQLString, 0);
        }

        public static bool ExecuteSql(string SQLString, int flag, params SqlParameter[] cmdParms)
        {
            try
            {
                if (flag == 1)
                {
                    using (SqlCommand cmd = NewCommand(SQLString, conn, tran, cmdParms))
                    {
                        cmd.ExecuteNonQuery();
                    }
                }
                else
                {
                    using (SqlConnection connection = new SqlConnection(connectionString))
                    using (SqlCommand cmd = NewCommand(SQLString, connection, null, cmdParms))
                    {
                        // The using blocks dispose both the command and the connection even when
                        // ExecuteNonQuery throws.
                        connection.Open();
                        cmd.ExecuteNonQuery();
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                PubConstant.WriteErrorTextNew("ExecuteSql", SQLString + "\r\n" + ex.ToString());
                return false;
            }
        }

        /// <summary>
        /// 返回第一行第一列;无记录、DBNull 或出错时返回 null。
        /// </summary>
        public static object GetSingle(string SQLString)
        {
            try
            {
                using (SqlConnection connection = new SqlConnection(connectionString))
                using (SqlCommand cmd = NewCommand(SQLString, connection, null, null))
                {
                    connection.Open();
                    object obj = cmd.ExecuteScalar();
                    // A NULL column value and an empty result both come back as null, the same as
                    // an error.
                    return (obj == null || obj == DBNull.Value) ? null : obj;
                }
            }
            catch (Exception ex)
            {
                PubConstant.WriteErrorTextNew("GetSingle", SQLString + "\r\n" + ex.ToString());
                return null;
            }
        }

        public static bool Exists(string SQLString)
        {
            object obj = GetSingle(SQLString);
            // True only when the first value is above zero. For example, a COUNT(*) of 3 gives
            // true, while 0, no row or a failed query gives false.
            return obj != null && Convert.ToDecimal(obj) > 0;
        }

        /// <summary>
        /// 在一个事务中执行多条语句,全部成功提交,否则回滚并以 strTitle 记录日志,返回 -1。
        /// </summary>
        public static int ExecuteSqlTran(string strTitle, List<string> SQLStringList)
        {
            // Uses its own connection and transaction, not the shared ones, so it does not depend
            // on OpenConnect.
            using (SqlConnection connection = new SqlConnection(connectionString))
            {
                SqlTransaction trans = null;
                try
                {
                    connection.Open();
                    trans = connection.BeginTransaction();
                    int count = 0;
                    foreach (string strSql in SQLStringList)
                    {
                        using (SqlCommand cmd = NewCommand(strSql, connection, trans, null))
                        {
                            // count sums the rows affected by each statement, so statements
                            // touching 2 and 3 rows return 5. An empty list commits and returns 0.
                            count += cmd.ExecuteNonQuery();
                        }
                    }
                    trans.Commit();
                    return count;
                }
                catch (Exception ex)
                {
                    // Rollback errors are swallowed so that the original exception is the one
                    // logged.
                    if (trans != null) try { trans.Rollback(); } catch { }
                    PubConstant.WriteErrorTextNew(strTitle, ex.ToString());
                    return -1;
                }
            }
        }
        #endregion

        private static SqlCommand NewCommand(string SQLString, SqlConnection connection, SqlTransaction trans, SqlParameter[] cmdParms)
        {
            SqlCommand cmd = new SqlCommand(SQLString, connection, trans);
            if (cmdParms != null)
            {
                cmd.Parameters.AddRange(cmdParms);
            }
            return cmd;
        }

        private static void Fill(DataSet ds, SqlCommand cmd)
        {
            // Fill takes ownership of cmd and disposes it together with the adapter once the table
            // is filled.
            using (cmd)
            using (SqlDataAdapter da = new SqlDataAdapter(cmd))
            {
                da.Fill(ds, "ds");
            }
        }
    }
}
