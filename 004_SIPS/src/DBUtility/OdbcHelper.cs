using System.Data;
using System.Data.Odbc;

namespace DBUtility
{
    /// <summary>
    /// DMS(ODBC)数据访问。OpenConnect 连接失败时抛出异常,由调用方处理。
    /// flag 为 1 时在 OpenConnect 打开的共享连接上查询,否则使用自己的连接。
    /// </summary>
    public static class OdbcHelper
    {
        public static string connectionString = string.Empty;
        private static OdbcConnection conn;

        public static void OpenConnect()
        {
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
        public static DataSet Query(string SQLString, int flag, params OdbcParameter[] cmdParms)
        {
            DataSet ds = new DataSet();
            if (flag == 1)
            {
                Fill(ds, SQLString, conn, cmdParms);
            }
            else
            {
                using (OdbcConnection connection = new OdbcConnection(connectionString))
                {
                    connection.Open();
                    Fill(ds, SQLString, connection, cmdParms);
                }
            }
            return ds;
        }

        private static void Fill(DataSet ds, string SQLString, OdbcConnection connection, OdbcParameter[] cmdParms)
        {
            using (OdbcCommand cmd = new OdbcCommand(SQLString, connection))
            using (OdbcDataAdapter da = new OdbcDataAdapter(cmd))
            {
                if (cmdParms != null)
                {
                    cmd.Parameters.AddRange(cmdParms);
                }
                da.Fill(ds, "ds");
            }
        }
    }
}
