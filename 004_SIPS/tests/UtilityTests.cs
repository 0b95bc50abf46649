/*
 * xUnit checks on the shared helpers: each test feeds fixed inputs to one static method and
 * compares the result with a literal expected value, so a changed result fails at once.
 */
using System;
using DBUtility;
using SIPS;
using SuperDrive.Common;
using Xunit;

namespace SIPS.Tests
{
    public class DESEncryptTests
    {
        // DMSConfig.txt is written as GB2312 and read back as UTF-8, so the cipher text must be ASCII.
        [Fact]
        public void Encrypt_GivesAsciiTextThatDecryptsToTheOriginal()
        {
            // The quote, semicolon and Chinese text make the round trip cover non-ASCII input, not
            // only the usual connection-string characters.
            string conn = "Driver={IBM DB2 ODBC DRIVER};Database=infodms;hostname=10.0.0.5;port=50000;protocol=TCPIP; uid=infodms; pwd=p'w;中文";
            string cipher = DESEncrypt.Encrypt(conn);
            Assert.NotEqual(conn, cipher);
            Assert.All(cipher.ToCharArray(), c => Assert.True(c < 128));
            Assert.Equal(conn, DESEncrypt.Decrypt(cipher));
        }
    }

    public class StringHelperTests
    {
        [Theory]
        [InlineData("O'Brien's", "O''Brien''s")]
        [InlineData("机油", "机油")]
        [InlineData(null, "")]
        public void ChkSQL_DoublesSingleQuotesAndTurnsNullIntoEmpty(string input, string expected)
        {
            Assert.Equal(expected, StringHelper.ChkSQL(input));
        }

        [Theory]
        [InlineData("机油滤清器", "JYLQQ")]
        [InlineData("5w-30 机油", "5W30JY")]
        [InlineData("啊座", "AZ")]
        [InlineData(null, "")]
        public void FunGetPY_GivesCapitalInitialsKeepingLettersAndDigits(string input, string expected)
        {
            // "5w-30 机油" gives "5W30JY": the hyphen and space are dropped and the lower-case w is
            // capitalised.
            Assert.Equal(expected, StringHelper.fun_getPY(input));
        }
    }

    public class PublicClassTests
    {
        [Fact]
        public void QuanJiaoConvert_MapsFullWidthCharactersAndKeepsTheRest()
        {
            Assert.Equal("AB-12.5,(x)/\\! 机油", PublicClass.QuanJiaoConvert("ＡＢ－１２．５，（ｘ）／＼！ 机油"));
            // U+3000, the ideographic space, comes back unchanged even though the full-width
            // letters around it are mapped.
            Assert.Equal("a\u3000b", PublicClass.QuanJiaoConvert("ａ\u3000ｂ"));
        }

        [Theory]
        [InlineData("3.14159", 2, "3.14")]
        [InlineData("-2", 2, "-2")]
        [InlineData("abc", 2, "0")]
        [InlineData("", 2, "0")]
        [InlineData(null, 2, "0")]
        public void StringToDecimal_RoundsToTheGivenPlacesAndGivesZeroForNonNumbers(string input, int len, string expected)
        {
            // The expected value is parsed with the invariant culture, so "3.14" reads the same
            // under any current culture.
            Assert.Equal(decimal.Parse(expected, System.Globalization.CultureInfo.InvariantCulture), PublicClass.StringToDecimal(input, len));
        }
    }
}
