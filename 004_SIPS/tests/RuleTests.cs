/*
 * The constructor writes the DMS settings, asserts that the shop database connects, and reads the
 * server clock once. Fill then replaces the {y}, {ym} and {d} placeholders in test data with that
 * clock's year, year-month and yyMMdd, so expected numbers follow the server date rather than the
 * local one. Each test seeds tb_djhctrl or the DMS and shop tables itself. It then checks both the
 * returned value and what was stored.
 */
using System;
using System.Collections.Generic;
using DBUtility;
using Xunit;

namespace SIPS.Tests
{
    /// <summary>
    /// The rules the ClassHelper jobs rest on: document numbers, the empty answers of GetPjXsj, the
    /// cut codes and warehouse mapping of the order copies, the model update, and the shop
    /// database's transaction and shared-connection behaviour.
    /// </summary>
    public class RuleTests
    {
        readonly ClassHelper helper = new ClassHelper();
        readonly DateTime now;

        public RuleTests()
        {
            SipsDb.WriteDmsConfig();
            // The clock query below and every test here need the shop database, so a failed
            // connection stops the test at once.
            Assert.True(SipsDb.Connect());
            // Placeholders are filled from the server's time, the same source the number
            // generators are expected to date their numbers by.
            now = (DateTime)SipsDb.Shop("select getdate()").Rows[0][0];
        }

        // {y} is the server's year, {ym} its year and month; a null stored value means no row.
        [Theory]
        [InlineData("客户号", "2001客户号", "20010042", "{y}0001")]
        [InlineData("客户号", "{y}客户号", "{y}0009", "{y}0010")]
        [InlineData("领料单号", "领料单号", "{ym}0012", "{ym} 0013")]
        [InlineData("领料单号", "领料单号", "2001010005", "{ym} 0001")]
        [InlineData("领料单号", "领料单号", null, "{ym} 0001")]
        public void GetMaxDjh_CountsCustomersPerYearAndOtherNumbersPerMonth(string type, string key, string stored, string expected)
        {
            // Each case starts from an empty control table, so the one stored row, if any, is the
            // only history the generator sees.
            SipsDb.Shop("delete from tb_djhctrl");
            if (stored != null)
            {
                // For 客户号 the key carries the year. A row under 2001客户号 is ignored and the result
                // is {y}0001, while {y}客户号 holding {y}0009 gives {y}0010.
                SipsDb.Shop("insert into tb_djhctrl(fdjhlx,fmaxdjh) values(@p0,@p1)", Fill(key), Fill(stored));
            }

            // Other types count per month. A stored {ym}0012 leads to {ym} 0013, while an earlier
            // month's number or no row restarts at 0001. The returned text holds a space between
            // the prefix and the counter.
            string number = PublicClass_BRIVONIA.GetMaxDjh(type);

            Assert.Equal(Fill(expected), number);
            // The stored value is the returned number without its space. It is filed under the
            // year-prefixed key for customers and under the plain type name otherwise.
            Assert.Equal(number.Replace(" ", ""), SipsDb.Shop("select fmaxdjh from tb_djhctrl where fdjhlx=@p0", type == "客户号" ? Fill("{y}客户号") : type).Rows[0][0]);
        }

        // {d} is the server's yyMMdd.
        [Theory]
        [InlineData(null, "TB{d}0001")]
        [InlineData("{d}0007", "TB{d}0008")]
        [InlineData("0101010007", "TB{d}0001")]
        public void F_CreatMaxDjh_IncrementsOnTheSameDayAndRestartsOnANewDay(string stored, string expected)
        {
            SipsDb.Shop("delete from tb_djhctrl");
            if (stored != null)
            {
                // The stored value under 同步批号 is yyMMdd followed by a four-digit counter.
                SipsDb.Shop("insert into tb_djhctrl(fdjhlx,fmaxdjh) values(@p0,@p1)", "同步批号", Fill(stored));
            }

            string number = null;
            // Called through Call, so any message box shown by F_CreatMaxDjh fails the case.
            ClassHelperTests.Call(() => number = PublicClass.F_CreatMaxDjh("同步批号"));

            // The result is TB plus the new stored value: {d}0007 becomes TB{d}0008, while another
            // day's 0101010007 or an empty table restarts at TB{d}0001.
            Assert.Equal(Fill(expected), number);
            // Substring(2) drops the TB prefix, which is not stored.
            Assert.Equal(number.Substring(2), SipsDb.Shop("select fmaxdjh from tb_djhctrl where fdjhlx=@p0", "同步批号").Rows[0][0]);
        }

        [Theory]
        [InlineData("", "P001")]
        [InlineData("CW01", "")]
        [InlineData("CW01", "P999")]
        public void GetPjXsj_GivesEmptyForAnEmptyArgumentOrNoRow(string position, string part)
        {
            SipsDb.Dms("delete from TM_PART_STOCK");
            // One row that would match CW01 and P001 shows that the empty answers come from the
            // argument checks or from a missing match, not from an empty table.
            SipsDb.Dms("insert into TM_PART_STOCK(STORAGE_POSITION_CODE,PART_NO,SALE_PRICE) values(?,?,?)", "CW01", "P001", 12.5m);

            string price = null;
            ClassHelperTests.Call(() => price = helper.GetPjXsj(position, part));

            // In all three cases the no-price answer is an empty string, not null.
            Assert.Equal("", price);
        }

        [Fact]
        public void Get_Xlgw_And_Get_Ckmx_CutCodesAndLeaveUnmappedWarehousesEmpty()
        {
            SipsDb.Dms("delete from TT_RO_LABOUR");
            // The labour code is padded with spaces. The expected fgwh ABCDEFGH shows it is
            // trimmed and then cut to eight characters.
            SipsDb.Dms("insert into TT_RO_LABOUR(RO_NO,LABOUR_CODE) values(?,?)", "20123456789", " ABCDEFGHIJ ");
            SipsDb.Dms("delete from TT_RO_REPAIR_PART");
            // NOMAP has no entry in tb_ck_valsanex, so fckdm stays empty while fckdm_valsanex
            // keeps NOMAP. The position A1234567 is cut to six characters, giving A12345.
            SipsDb.Dms("insert into TT_RO_REPAIR_PART(RO_NO,STORAGE_POSITION_CODE,PART_NO,REAL_STORAGE_POSITION) values(?,?,?,?)", "20123456789", "NOMAP", "P001", "A1234567");
            SipsDb.Shop("delete from tb_ck_valsanex");
            SipsDb.Shop("insert into tb_ck_valsanex(fckdm,fckdm_new) values(@p0,@p1)", "01", "DMS01");
            SipsDb.Shop("delete from tb_xlgw_valsanex");
            SipsDb.Shop("delete from tb_ckmx_valsanex");

            ClassHelperTests.Call(() => helper.Get_Xlgw(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "AB123456789"));
            ClassHelperTests.Call(() => helper.Get_Ckmx(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "AB123456789"));

            Assert.Equal("ABCDEFGH", ClassHelperTests.Rows(SipsDb.Shop("select fgwh from tb_xlgw_valsanex")));
            Assert.Equal("|NOMAP|A12345", ClassHelperTests.Rows(SipsDb.Shop("select fckdm,fckdm_valsanex,fcw from tb_ckmx_valsanex")));
        }

        [Fact]
        public void Get_CLLX_UpdatesAKnownModel()
        {
            SipsDb.Dms("delete from TM_BRAND");
            SipsDb.Dms("delete from TM_SERIES");
            SipsDb.Dms("delete from TM_MODEL");
            SipsDb.Dms("insert into TM_SERIES values(?,?,?)", "S1", "408", "B1");
            SipsDb.Dms("insert into TM_MODEL values(?,?,?,?)", "M1", "408 1.6L", "S1", "B1");
            SipsDb.Shop("delete from tb_cllx");
            // Model M1 starts with older series and name values. After the job they must carry the
            // DMS values 408 and 408 1.6L, while fpp keeps its value because TM_BRAND has no rows.
            SipsDb.Shop("insert into tb_cllx(fcllx,fcrmcxdl,fcxmc,fpp) values(@p0,@p1,@p2,@p3)", "M1", "307", "307 1.4L", "东风标致");

            ClassHelperTests.Call(() => helper.Get_CLLX(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database));

            Assert.Equal("M1|408|408 1.6L|东风标致", ClassHelperTests.Rows(SipsDb.Shop("select fcllx,fcrmcxdl,fcxmc,fpp from tb_cllx")));
        }

        [Fact]
        public void ExecuteSqlTran_RollsBackEveryStatementWhenOneFails()
        {
            SipsDb.Shop("delete from tb_carpp");

            // The second statement names a column that does not exist. ExecuteSqlTran must then
            // return -1, and the first insert must not remain.
            int count = DbHelperSQL.ExecuteSqlTran("test", new List<string> {
                "insert into tb_carpp(fpp) values('A')", "insert into tb_carpp(nosuchcolumn) values('B')" });

            Assert.Equal(-1, count);
            Assert.Equal(0, SipsDb.Shop("select fpp from tb_carpp").Rows.Count);
        }

        [Fact]
        public void Query_OnTheSharedConnection_KeepsATempTableAcrossCalls()
        {
            SipsDb.Shop("delete from tb_carpp");
            SipsDb.Shop("insert into tb_carpp(fpp) values(@p0)", "东风标致");
            try
            {
                // A #temp table lives only on the connection that created it. Calls passing 1 must
                // share the connection opened here for #pp to survive between them.
                DbHelperSQL.OpenConnect();
                Assert.NotNull(DbHelperSQL.Query("select top 0 fpp into #pp from tb_carpp", 1));
                Assert.NotNull(DbHelperSQL.Query("insert into #pp select fpp from tb_carpp", 1));

                Assert.Equal("东风标致", DbHelperSQL.Query("select fpp from #pp", 1).Tables[0].Rows[0][0]);
                // With 0, #pp is not found, and Query answers null rather than throwing.
                Assert.Null(DbHelperSQL.Query("select fpp from #pp", 0));
            }
            finally
            {
                // Closed in finally, so a failed assertion does not leave the shared connection
                // open for later tests.
                DbHelperSQL.CloseConnect();
            }
        }

        string Fill(string text)
        {
            // {ym} becomes yyyyMM, {y} becomes yyyy and {d} becomes yyMMdd of the server time read
            // in the constructor.
            return text.Replace("{ym}", now.ToString("yyyyMM")).Replace("{y}", now.ToString("yyyy")).Replace("{d}", now.ToString("yyMMdd"));
        }
    }
}
