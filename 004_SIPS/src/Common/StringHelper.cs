/*
 * Produces SQL-literal-safe text and upper-case pinyin initials. fun_getPY keeps ASCII letters and
 * digits. Every other character is turned into its two-byte GB2312 code, and that code picks a
 * letter from PyLetters through the ascending range starts in PyCodes.
 */
using System.Text;

namespace SuperDrive.Common
{
    public static class StringHelper
    {
        /// <summary>
        /// 单引号转义,使值可放入 '...' SQL 文本;null 返回 ""。
        /// </summary>
        public static string ChkSQL(string str)
        {
            return str == null ? string.Empty : str.Replace("'", "''");
        }

        //GB2312 一级汉字(按拼音排序)各声母的起始区位码
        private static readonly int[] PyCodes = { 45217, 45253, 45761, 46318, 46826, 47010, 47297, 47614, 48119, 49062, 49324, 49896, 50371, 50614, 50622, 50906, 51387, 51446, 52218, 52698, 52980, 53689, 54481 };
        /// <summary>
        /// PyLetters[i] is the letter for codes from PyCodes[i] up to the next start. Both hold 23
        /// entries and must stay the same length and order.
        /// </summary>
        private const string PyLetters = "ABCDEFGHJKLMNOPQRSTWXYZ";

        /// <summary>
        /// 取汉字拼音首字母(大写),字母和数字保留(转大写),其他字符忽略。
        /// </summary>
        public static string fun_getPY(string str)
        {
            StringBuilder sb = new StringBuilder();
            Encoding gb = Encoding.GetEncoding("gb2312");
            foreach (char c in str ?? string.Empty)
            {
                // ASCII letters and digits are upper-cased and everything else below 128 is
                // dropped, e.g. "a1-" gives "A1".
                if (c < 128)
                {
                    if (char.IsLetterOrDigit(c)) sb.Append(char.ToUpper(c));
                    continue;
                }
                byte[] b = gb.GetBytes(c.ToString());
                if (b.Length < 2) continue;
                // High byte times 256 plus low byte. For example, a code of 45253 equals
                // PyCodes[1], so the downward scan stops at i = 1 and appends 'B'.
                int code = b[0] * 256 + b[1];
                // Codes below the first range start or above 55289 are skipped. This also keeps
                // the downward scan from running past index 0.
                if (code < PyCodes[0] || code > 55289) continue;
                int i = PyCodes.Length - 1;
                while (code < PyCodes[i]) i--;
                sb.Append(PyLetters[i]);
            }
            return sb.ToString();
        }
    }
}
