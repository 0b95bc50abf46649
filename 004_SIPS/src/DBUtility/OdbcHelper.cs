/*
 * Reads data over ODBC. Query builds a connection of its own from connectionString on each call
 * and hands it to the adapter. OpenConnect and CloseConnect manage a separate static connection.
 */
using System.Data;
using System.Data.Odbc;

namespace DBUtility
{
    /// <summary>
    /// DMS(ODBC)数据访问。OpenConnect 连接失败时抛出异常,由调用方处理。
    /// </summary>
    public static class OdbcHelper
    {
        public static string connectionString = string.Empty;
        private static OdbcConnection conn;

        public static void OpenConnect()
        {
            // Any earlier static connection is disposed before being replaced, so reopening leaves
            // none behind.
            CloseConnect();
            conn = new OdbcConnection(connectionString);
            conn.Open();
        }

        public static void CloseConnect()
        {
            if (conn != null)
            {
                conn.Dispose();
                conn = null;
            }
        }

        /// <summary>
        /// 查询出错时抛出异常,由调用方处理。
        /// </summary>
        public static DataSet Query(string SQLString, int flag)
        {
            DataSet ds = new DataSet();
            using (OdbcConnection connection = new OdbcConnection(connectionString))
            using (OdbcDataAdapter da = new OdbcDataAdapter(SQLString, connection))
            {
                // The adapter opens the closed connection itself and closes it afterwards. Errors
                // propagate to the caller.
                da.Fill(ds, "ds");
            }
            return ds;
        }
    }
}
