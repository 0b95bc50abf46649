/*
 * Appends timestamped error entries to ErrorLog.txt in the application's base directory; the data
 * helpers call it to log failed statements.
 */
using System;
using System.IO;

namespace DBUtility
{
    public static class PubConstant
    {
        /// <summary>
        /// 在程序目录下的 ErrorLog.txt 末尾追加一条带时间的错误记录。
        /// </summary>
        public static void WriteErrorTextNew(string strTitle, string strText)
        {
            // Any failure to write is swallowed, so logging never throws into the caller's error
            // handling.
            try
            {
                File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ErrorLog.txt"),
                    "[" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "] " + strTitle + "\r\n" + strText + "\r\n\r\n");
            }
            catch
            {
            }
        }
    }
}
