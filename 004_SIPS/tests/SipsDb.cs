using System;
using System.Data;
using System.Data.Odbc;
using System.Data.SqlClient;
using System.IO;
using System.Windows.Forms;
using DBUtility;

namespace SIPS.Tests
{
    /// <summary>
    /// The servers the tests run against (stubs/start-services.sh): the shop database through the
    /// SQL Server stand-in and the DMS database through psqlODBC. Shop and Dms run one statement
    /// with the values as parameters (@p0, @p1… on the shop side, ? on the DMS side) and return
    /// its rows.
    /// </summary>
    public static class SipsDb
    {
        public static readonly string Server = "127.0.0.1," + Env("SIPS_SQL_PORT", "14330");
        public static readonly string User = Env("SIPS_DB_USER", "sips");
        public static readonly string Password = Env("SIPS_DB_PASSWORD", "sips");
        public static readonly string Database = Env("SIPS_SHOP_DB", "sips");
        public static readonly string DmsConnectionString = "Driver={IBM DB2 ODBC DRIVER};Database=" + Env("SIPS_DMS_DB", "infodms") +
            ";hostname=127.0.0.1;port=" + Env("PGPORT", "5432") + ";protocol=TCPIP; uid=" + User + "; pwd=" + Password;

        static string Env(string name, string value)
        {
            return Environment.GetEnvironmentVariable(name) ?? value;
        }

        /// <summary>Points PublicClass_BRIVONIA at the shop database and connects, as ClassHelper does.</summary>
        public static bool Connect()
        {
            PublicClass_BRIVONIA.strServerIP = Server;
            PublicClass_BRIVONIA.strServerUserID = User;
            PublicClass_BRIVONIA.strServerPWD = Password;
            PublicClass_BRIVONIA.strServerDataBase = Database;
            return PublicClass_BRIVONIA.IsConnection_BRIVONIA();
        }

        /// <summary>Registers the DMS: DMSConfig.txt in Application.StartupPath, where SIPS reads it.</summary>
        public static void WriteDmsConfig()
        {
            File.WriteAllText(Application.StartupPath + @"\DMSConfig.txt", DESEncrypt.Encrypt(DmsConnectionString));
        }

        public static DataTable Shop(string sql, params object[] values)
        {
            using (SqlConnection connection = new SqlConnection("User ID=" + User + ";Password=" + Password +
                ";Initial Catalog=" + Database + ";Server=" + Server))
            using (SqlCommand cmd = new SqlCommand(sql, connection))
            {
                for (int i = 0; i < values.Length; i++)
                {
                    cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
                }
                DataTable dt = new DataTable();
                new SqlDataAdapter(cmd).Fill(dt);
                return dt;
            }
        }

        public static DataTable Dms(string sql, params object[] values)
        {
            using (OdbcConnection connection = new OdbcConnection(DmsConnectionString))
            using (OdbcCommand cmd = new OdbcCommand(sql, connection))
            {
                foreach (object value in values)
                {
                    cmd.Parameters.AddWithValue("?", value ?? DBNull.Value);
                }
                DataTable dt = new DataTable();
                new OdbcDataAdapter(cmd).Fill(dt);
                return dt;
            }
        }
    }
}
