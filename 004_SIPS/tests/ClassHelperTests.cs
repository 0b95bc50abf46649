/*
 * Tests the ClassHelper copy jobs directly. Each test clears and fills its own DMS rows through
 * SipsDb.Dms and its own shop rows through SipsDb.Shop, runs one job inside Call, then compares
 * shop rows as text. Call wraps the job in a FormDriver, so any message box is answered
 * automatically and recorded. Because Call then asserts that no messages were recorded, a job that
 * reports an error fails its test instead of blocking it. Rows flattens a table into one line per
 * row with pipe-separated invariant-culture values, which is why expected decimals read 12.50 or
 * 2.00.
 */
using System;
using System.Data;
using System.Linq;
using Xunit;

namespace SIPS.Tests
{
    /// <summary>
    /// The jobs that need no screen, called as the host program calls them, on data each test
    /// writes itself. A message box shown on the way is closed and fails the test.
    /// </summary>
    public class ClassHelperTests
    {
        /// <summary>
        /// xUnit builds a new instance of the class for every test, so each test gets its own
        /// ClassHelper.
        /// </summary>
        readonly ClassHelper helper = new ClassHelper();

        public ClassHelperTests()
        {
            // Runs before every test, as xUnit calls the constructor per test, so each job finds
            // the DMS configuration already written.
            SipsDb.WriteDmsConfig();
        }

        internal static void Call(Action job)
        {
            using (FormDriver driver = new FormDriver())
            {
                driver.Run(job);
                // The check comes after Run. A message shown anywhere during the job therefore
                // fails the test, even though the driver already answered the box.
                Assert.Empty(driver.Messages);
            }
        }

        internal static string Rows(DataTable dt)
        {
            // Rows are separated by newlines and fields by pipes. DBNull converts to an empty
            // string, so a null column shows as nothing between two pipes.
            return string.Join("\n", dt.Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray.Select(v => Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture)))));
        }

        [Fact]
        public void S2_GetPjXsj_GivesThePartsDmsSalePrice()
        {
            SipsDb.Dms("delete from TM_PART_STOCK");
            SipsDb.Dms("insert into TM_PART_STOCK(STORAGE_POSITION_CODE,PART_NO,PART_NAME,SALE_PRICE) values(?,?,?,?)", "CW01", "P001", "机油", 12.5m);
            // A second row for the same part at another position proves the lookup also uses the
            // position code: CW01 must give 12.5, not CW02's 13.
            SipsDb.Dms("insert into TM_PART_STOCK(STORAGE_POSITION_CODE,PART_NO,PART_NAME,SALE_PRICE) values(?,?,?,?)", "CW02", "P001", "机油", 13m);

            string price = null;
            Call(() => price = helper.GetPjXsj("CW01", "P001"));

            // The price comes back as text with two decimals, so 12.5 is expected as 12.50.
            Assert.Equal("12.50", price);
        }

        [Fact]
        public void S5_Get_Xlgw_CopiesTheOrdersLabourLines()
        {
            SipsDb.Dms("delete from TT_RO_LABOUR");
            SipsDb.Dms("insert into TT_RO_LABOUR values(?,?,?,?,?,?,?,?)", "20123456789", "S", 50m, "GW01", "更换机油", 1.5m, 2m, 100m);
            // This row belongs to another order number and must be left out. Only the 20123456789
            // line is expected to match the shop order AB123456789.
            SipsDb.Dms("insert into TT_RO_LABOUR values(?,?,?,?,?,?,?,?)", "20999999999", "S", 50m, "GW02", "其他工单", 1m, 1m, 50m);
            SipsDb.Shop("delete from tb_xlgw_valsanex");
            // The final table must hold only the copied line, so this OLD row for the same order
            // is expected to be gone after the job.
            SipsDb.Shop("insert into tb_xlgw_valsanex(fwtsh,fgwh) values(@p0,@p1)", "AB123456789", "OLD");

            Call(() => helper.Get_Xlgw(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "AB123456789"));

            // The DMS values 1.5 and 2 are the sixth and seventh in the insert. The expected row
            // puts 2.00 in fxlgs and 1.50 in fpggs.
            Assert.Equal("AB123456789|GW01|更换机油|2.00|S|1.50",
                Rows(SipsDb.Shop("select fwtsh,fgwh,fxlnr,fxlgs,fsp,fpggs from tb_xlgw_valsanex")));
        }

        [Fact]
        public void S6_Get_Ckmx_CopiesTheOrdersPartsLines()
        {
            SipsDb.Dms("delete from TT_RO_REPAIR_PART");
            // The part name holds a caret. The expected name has the caret removed and is cut to
            // 20 characters: 7 Chinese characters plus 13 letters.
            SipsDb.Dms("insert into TT_RO_REPAIR_PART values(?,?,?,?,?,?,?,?,?,?,?,?,?)", "20123456789", "DMS01", "P001", "机油滤清器总成^ABCDEFGHIJKLMNOP", "S", 2m, 10m, 20m, 15m, 30m, "A01", 8m, 7);
            SipsDb.Shop("delete from tb_ck_valsanex");
            // The warehouse map links shop warehouse 01 to DMS01. The copied line is therefore
            // expected with fckdm 01 while keeping DMS01 in fckdm_valsanex.
            SipsDb.Shop("insert into tb_ck_valsanex(fckdm,fckdm_new) values(@p0,@p1)", "01", "DMS01");
            SipsDb.Shop("delete from tb_ckmx_valsanex");

            Call(() => helper.Get_Ckmx(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "AB123456789"));

            // The thirteenth DMS value, 7, lands in ITEM_ID, and flag is expected as 0.
            Assert.Equal("AB123456789|01|DMS01|P001|机油滤清器总成ABCDEFGHIJKLM|A01|2.00|10.00|20.00|15.00|30.00|S|8.00|0|7",
                Rows(SipsDb.Shop("select fdjh,fckdm,fckdm_valsanex,fpjdm,fpjmc,fcw,fsl,fgj,fgjje,fdj,fje,fsp,fdqkc,flag,ITEM_ID from tb_ckmx_valsanex")));
        }

        [Fact]
        public void S7_Get_Xspj_CopiesTheSalesLines()
        {
            SipsDb.Dms("delete from TT_SALES_PART_ITEM");
            // The name is cut the same way as in S6: the caret is removed, leaving 3 Chinese
            // characters and 17 letters, 20 characters in all.
            SipsDb.Dms("insert into TT_SALES_PART_ITEM values(?,?,?,?,?,?,?,?,?,?,?,?)", "XS0001", "DMS01", "P002", "刹车片^ABCDEFGHIJKLMNOPQRS", 1m, 80m, 120m, 80m, 120m, 3, "张三", "B01");
            SipsDb.Shop("delete from tb_ck_valsanex");
            SipsDb.Shop("insert into tb_ck_valsanex(fckdm,fckdm_new) values(@p0,@p1)", "01", "DMS01");
            SipsDb.Shop("delete from tb_ckmx_valsanex");

            Call(() => helper.Get_Xspj(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "XS0001"));

            // Unlike S6, fsp is expected blank and fdqkc 0.00. The tenth DMS value, 3, lands in
            // ITEM_ID.
            Assert.Equal("XS0001|01|DMS01|P002|刹车片ABCDEFGHIJKLMNOPQ|B01|1.00|80.00|80.00|120.00|120.00||0.00|0|3",
                Rows(SipsDb.Shop("select fdjh,fckdm,fckdm_valsanex,fpjdm,fpjmc,fcw,fsl,fgj,fgjje,fdj,fje,fsp,fdqkc,flag,ITEM_ID from tb_ckmx_valsanex")));
        }

        [Fact]
        public void S8_Get_XLLX_AddsNewRepairTypes()
        {
            SipsDb.Dms("delete from TM_REPAIR_TYPE");
            SipsDb.Dms("insert into TM_REPAIR_TYPE values(?,?,?)", "01", "保养", "G1");
            SipsDb.Dms("insert into TM_REPAIR_TYPE values(?,?,?)", "02", "事故", "G2");
            SipsDb.Shop("delete from tb_xllx");
            // 保养 already exists with code by. Only 事故 is expected to be added, with code ybxl, and
            // the existing code must stay unchanged.
            SipsDb.Shop("insert into tb_xllx(fxllx,fjsdm) values(@p0,@p1)", "保养", "by");

            Call(() => helper.Get_XLLX(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database));

            // Ordering by fjsdm descending puts ybxl before by, which fixes the order of the two
            // expected lines.
            Assert.Equal("事故|ybxl\n保养|by", Rows(SipsDb.Shop("select fxllx,fjsdm from tb_xllx order by fjsdm desc")));
        }

        [Fact]
        public void S9_Get_CLLX_AddsBrandsSeriesAndModels()
        {
            SipsDb.Dms("delete from TM_BRAND");
            SipsDb.Dms("delete from TM_SERIES");
            SipsDb.Dms("delete from TM_MODEL");
            SipsDb.Dms("insert into TM_BRAND values(?,?)", "B1", "东风标致");
            SipsDb.Dms("insert into TM_SERIES values(?,?,?)", "S1", "408", "B1");
            SipsDb.Dms("insert into TM_MODEL values(?,?,?,?)", "M1", "408 1.6L", "S1", "B1");
            SipsDb.Shop("delete from tb_carpp");
            SipsDb.Shop("delete from tb_crmcxdl");
            // All three shop tables start empty, so each expected row must come from the job: the
            // brand, the series under that brand, and the model with its code and name under the
            // series.
            SipsDb.Shop("delete from tb_cllx");

            Call(() => helper.Get_CLLX(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database));

            Assert.Equal("东风标致", Rows(SipsDb.Shop("select fpp from tb_carpp")));
            Assert.Equal("东风标致|408", Rows(SipsDb.Shop("select fpp,fcxdl from tb_crmcxdl")));
            Assert.Equal("408|M1|408 1.6L", Rows(SipsDb.Shop("select fcrmcxdl,fcllx,fcxmc from tb_cllx")));
        }

        [Fact]
        public void S13_Test_CopiesAModelRowIntoTheLinkedDatabase()
        {
            SipsDb.Shop("delete from tb_cllx");
            SipsDb.Shop("insert into tb_cllx(fcllx) values(@p0)", "J0FC0");
            SipsDb.Shop("delete from bimp_070011.tb_cllx");
            // The target table starts with one row whose fcllx is test.
            SipsDb.Shop("insert into bimp_070011.tb_cllx(fcllx) values(@p0)", "test");

            Call(() => helper.test(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database));

            // That single row is expected to keep fcllx test and to carry the three other values
            // once the job has run.
            Assert.Equal("SD63870J|东风标致|A94|test", Rows(SipsDb.Shop("select fcmpno,fpp,fcxdl,fcllx from bimp_070011.tb_cllx")));
        }
    }
}
