/*
 * Screen tests that drive the SIPS WinForms screens through the same ClassHelper calls the host
 * uses, with FormDriver running the queued steps, feeding the queued dialog answers and recording
 * every message text. WtsScreenTests loads a repair order and its labour and part lines into the
 * DMS database, moves it into the shop tables through the screen and its lookup, and then checks
 * the rows written there. BhScreenTests covers report entry, query and delivery against tb_dhrb
 * and tb_dhrb_mx. Each constructor clears the tables a test touches, including the numbering rows
 * in tb_djhctrl, so every test starts from the same data and the same first number.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using SIPS;
using Xunit;

namespace SIPS.Tests
{
    /// <summary>
    /// S4 维修工单转入 (frmValsanexWts_ZR with the lookup frmValsanexWts), driven through
    /// ClassHelper.ShowWTS as the host opens it.
    /// </summary>
    public class WtsScreenTests
    {
        /// <summary>
        /// Captured once, in the yyyy-MM-dd form that Db.Rows prints, to match the transfer date
        /// the screen stores.
        /// </summary>
        static readonly string Today = DateTime.Now.ToString("yyyy-MM-dd");

        /// <summary>
        /// Runs before each test. It resets both databases so the generated customer and order
        /// numbers are predictable.
        /// </summary>
        public WtsScreenTests()
        {
            // Writes the DMS connection settings that the transfer screen reads, before any screen
            // opens.
            SipsDb.WriteDmsConfig();
            // Clearing the 客户号 rows of tb_djhctrl restarts the customer numbering at 0001. The
            // single warehouse mapping turns DMS location CW01 into shop warehouse 01; any other
            // location is left unmapped.
            SipsDb.Shop("delete from tb_kh; delete from tb_cl; delete from tb_wts; delete from tb_jswts; delete from tb_xlgw; delete from tb_ckmx; " +
                "delete from tb_rkdjh_valsanex; delete from tb_ck_valsanex; delete from tb_djhctrl where fdjhlx like '%客户号'; " +
                "insert into tb_ck_valsanex(fckdm,fckdm_new) values('01','CW01')");
            // One owner, model, vehicle, status, adviser, labour line and part line, all tied to
            // order 20240500001. Later assertions trace their values into the shop tables.
            SipsDb.Dms("delete from TT_REPAIR_ORDER; delete from TM_OWNER; delete from CM503; delete from TM_VEHICLE; delete from TM_SYSTEM_STATUS; " +
                "delete from TM_EMPLOYEE; delete from TT_RO_LABOUR; delete from TT_RO_REPAIR_PART; " +
                "insert into TM_OWNER values('OW1','李四','13900000000','ZS','长沙路1号'); " +
                "insert into CM503 values('M1','标致408'); " +
                "insert into TM_VEHICLE values('LSVAB12345',date '2020-03-01',date '2020-03-05',date '2020-03-06','22011003'); " +
                "insert into TM_SYSTEM_STATUS values('21021003','已结算'); insert into TM_EMPLOYEE values('E1','王顾问'); " +
                "insert into TT_RO_LABOUR values('20240500001','S',50,'GW0123456789','更换机油',1.5,2,100); " +
                "insert into TT_RO_REPAIR_PART values('20240500001','CW01','P001','机油','S',2,30,60,45,90,'A-01-0203',10,7)");
            // The two ? parameters receive today at 09:00 and 17:00, filling RO_CREATE_DATE and
            // END_TIME_SUPPOSED in that order.
            SipsDb.Dms("insert into TT_REPAIR_ORDER(RO_NO,RO_REPAIR_TYPE_NAME,RO_CREATE_DATE,END_TIME_SUPPOSED,OWNER_NO,OWNER_NAME,VIN,ENGINE_NO," +
                "MODEL_CODE,LICENSE,TOTAL_MILEAGE,DELIVERER,DELIVERER_PHONE,DELIVERER_MOBILE,COMPLETE_TAG,LABOUR_PRICE,LABOUR_AMOUNT,REPAIR_PART_AMOUNT," +
                "SALES_PART_AMOUNT,REPAIR_AMOUNT,RO_TROUBLE_DESC,CHECK_RESULT,PRE_JUDGE,RO_STATUS,SERVICE_ADVISOR) " +
                "values('20240500001','保养',?,?,'OW1','张三','LSVAB12345','EN1','M1','湘A12345',12000,'张三','0731-1','139','21021003',50,100,90,0,190," +
                "'异响','正常','保养','21021003','E1')", DateTime.Today.AddHours(9), DateTime.Today.AddHours(17));
        }

        /// <summary>
        /// Opens the transfer screen exactly as the host does. Run returns only after the queued
        /// steps have acted on the forms it shows.
        /// </summary>
        static void Open(FormDriver d)
        {
            d.Run(() => new ClassHelper().ShowWTS(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "admin"));
        }

        // The lookup step: the listed orders are checked, then the order is picked with 确定.
        static Action<Form> Pick(string listed, string wtsh)
        {
            // Used as the step for the lookup form that btnsel opens. It fails the test if the
            // listed order numbers, joined by spaces, differ from the expected ones.
            return f =>
            {
                DataGridView g = FormDriver.Field<DataGridView>(f, "grd_lookwts");
                Assert.Equal(listed, string.Join(" ", g.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["col_wtsh"].Value.ToString())));
                // First throws if wtsh is not in the grid, so a missing order fails here and not
                // at 确定.
                g.Rows.Cast<DataGridViewRow>().First(r => r.Cells["col_wtsh"].Value.ToString() == wtsh).Selected = true;
                FormDriver.Field<ToolStripButton>(f, "cmd_sure").PerformClick();
            };
        }

        /// <summary>
        /// Covers the full transfer of one order and the refusal of a second transfer of the same
        /// order.
        /// </summary>
        [Fact]
        public void S4_PickOrderAndConfirm_WritesCustomerVehicleOrderLinesAndLink_ThenRefusesTheRepeat()
        {
            using (FormDriver d = new FormDriver())
            {
                // No answers are queued in this test, yet the flow still reaches the success
                // message through both questions.
                d.Steps.Enqueue(f =>
                {
                    // btnsel opens the lookup, and the Pick step queued after this one runs there.
                    // The fields are therefore filled by the time PerformClick returns.
                    FormDriver.Field<Button>(f, "btnsel").PerformClick();
                    Assert.Equal("20240500001", FormDriver.Field<TextBox>(f, "txtWtsh").Text);
                    // The screen shows the shop order number 21240500001 that the transfer will
                    // create for DMS order 20240500001.
                    Assert.Equal("21240500001", FormDriver.Field<TextBox>(f, "txtWts_SD").Text);
                    Assert.Equal("湘A12345 张三 M1 标致408 王顾问 LSVAB12345", string.Join(" ", new[] { "txtpzh", "txtkhmc", "txtcllx", "txtCxmc", "txtfwgw", "txtdph" }
                        .Select(n => FormDriver.Field<TextBox>(f, n).Text)));
                    // One labour row and one part row, matching the single TT_RO_LABOUR and
                    // TT_RO_REPAIR_PART rows seeded for this order.
                    Assert.Equal(1, FormDriver.Field<DataGridView>(f, "grdXlgw").Rows.Count);
                    Assert.Equal(1, FormDriver.Field<DataGridView>(f, "grdwxfl").Rows.Count);
                    ToolStripButton sure = FormDriver.Field<ToolStripButton>(f, "cmd_sure");
                    sure.PerformClick();
                    // The second click must be refused because the order is already linked in
                    // tb_rkdjh_valsanex, and it must write nothing more.
                    sure.PerformClick();
                });
                d.Steps.Enqueue(Pick("20240500001", "20240500001"));
                Open(d);
                // The plate question appears because tb_cl is empty at this point.
                Assert.Equal(new[] { "确定要转入?", "牌照号【湘A12345】在维修系统中不存在,是否新建?", "转入成功,请进行发料确认",
                    "该工单已经转入,对应工单号【21240500001】!" }, d.Messages);
            }
            // The customer number is the year followed by the restarted sequence, for example 2024
            // + "0001" gives 20240001.
            string khh = DateTime.Now.Year + "0001";
            // The customer name 张三 comes from the order's OWNER_NAME. 李四, ZS, 长沙路1号 and
            // 13900000000 are the values in the TM_OWNER row.
            Assert.Equal(khh + " 张三 ZS 长沙路1号 李四 13900000000", Db.Rows("select fkhh,fkhmc,fpydm,fdz,flxr,fdh from tb_kh"));
            // Db.Rows joins columns with spaces and rows with "|", printing decimals with two
            // places. 12000.00 is the order's TOTAL_MILEAGE, and 2020-03-01 is the first date in
            // the TM_VEHICLE row.
            Assert.Equal("湘A12345 LSVAB12345 EN1 2020-03-01 M1 " + khh + " 家庭用车 0731-1 139 12000.00",
                Db.Rows("select fpzh,fdph,ffdjh,flzrq,fcllx,fkhh,fclyt,flxdh,fmobile,fgls from tb_cl"));
            // 50.00 is the order's LABOUR_PRICE, and 异响 is its RO_TROUBLE_DESC.
            Assert.Equal("21240500001 王顾问 保养 " + Today + " " + khh + " 湘A12345 50.00 异响",
                Db.Rows("select fwtsh,fywjd,fxllx,fxlrq,fkhh,fpzh,fxlgsdj,fgzms from tb_wts"));
            // The seeded labour code GW0123456789 is expected cut to its first eight characters,
            // GW012345. The seeded values 1.5 and 2 land in fpggs and fxlgs.
            Assert.Equal("21240500001 GW012345 更换机油 2.00 S 1.50", Db.Rows("select fwtsh,fgwh,fxlnr,fxlgs,fsp,fpggs from tb_xlgw"));
            // Location CW01 is written as warehouse 01 through tb_ck_valsanex, and A-01-0203 is
            // expected cut to A-01-0. Of the seeded prices 30/60/45/90, the second pair, 45 and
            // 90, becomes fdj and fje.
            Assert.Equal("21240500001 01 P001 A-01-0 2.00 45.00 90.00 0 7", Db.Rows("select fdjh,fckdm,fpjdm,fcw,fsl,fdj,fje,flag,ITEM_ID from tb_ckmx"));
            // This link row is what makes the repeated 确定 in the step above report the existing
            // order number.
            Assert.Equal("20240500001 21240500001", Db.Rows("select frkdjh_dms,frkdjh from tb_rkdjh_valsanex"));
        }

        /// <summary>
        /// Every refusal path must leave all six shop tables empty.
        /// </summary>
        [Fact]
        public void Confirm_RefusesAnUnmappedWarehouseAndADeclinedNewPlate_WritingNothing()
        {
            // Copies the first order one hour earlier under a new plate, then gives it a part at
            // CW09, which has no row in tb_ck_valsanex.
            SipsDb.Dms("insert into TT_REPAIR_ORDER(RO_NO,RO_CREATE_DATE,OWNER_NO,VIN,LICENSE,TOTAL_MILEAGE,LABOUR_PRICE,RO_STATUS) " +
                "select '20240500002',RO_CREATE_DATE - interval '1 hour',OWNER_NO,VIN,'湘B00001',0,50,RO_STATUS from TT_REPAIR_ORDER; " +
                "insert into TT_RO_REPAIR_PART values('20240500002','CW09','P002','滤芯','S',1,10,10,20,20,'B1',5,8)");
            using (FormDriver d = new FormDriver())
            {
                d.Steps.Enqueue(f =>
                {
                    // Typing a number without picking from the lookup still counts as nothing
                    // chosen.
                    FormDriver.Field<TextBox>(f, "txtWtsh").Text = "20240500001";
                    FormDriver.Field<ToolStripButton>(f, "cmd_sure").PerformClick();
                    FormDriver.Field<Button>(f, "btnsel").PerformClick();
                    // Transfers the CW09 order picked by the first lookup step, which is refused
                    // on the warehouse mapping.
                    FormDriver.Field<ToolStripButton>(f, "cmd_sure").PerformClick();
                    FormDriver.Field<Button>(f, "btnsel").PerformClick();
                    // Transfers the first order, whose plate is unknown, and declines the
                    // new-plate question.
                    FormDriver.Field<ToolStripButton>(f, "cmd_sure").PerformClick();
                });
                d.Steps.Enqueue(Pick("20240500001 20240500002", "20240500002"));
                d.Steps.Enqueue(Pick("20240500001 20240500002", "20240500001"));
                // The answers are consumed one per dialog in order: OK, Yes, OK, Yes, No pair with
                // the five messages asserted below.
                d.Answers.Enqueue(DialogResult.OK);
                d.Answers.Enqueue(DialogResult.Yes);
                d.Answers.Enqueue(DialogResult.OK);
                d.Answers.Enqueue(DialogResult.Yes);
                d.Answers.Enqueue(DialogResult.No);
                Open(d);
                Assert.Equal(new[] { "请先选择需要转入的工单!", "确定要转入?", "厂商发料明细中仓位【CW09】未设置对应仓库关系,请设置!",
                    "确定要转入?", "牌照号【湘A12345】在维修系统中不存在,是否新建?" }, d.Messages);
            }
            // An empty string means the union returned no row from any table.
            Assert.Equal("", Db.Rows("select fkhh from tb_kh union all select fpzh from tb_cl union all select fwtsh from tb_wts union all " +
                "select fwtsh from tb_xlgw union all select fdjh from tb_ckmx union all select frkdjh from tb_rkdjh_valsanex"));
        }

        /// <summary>
        /// A plate already in tb_cl must reuse its customer, and an order that has been taken must
        /// vanish from the lookup unless chkYzr is checked.
        /// </summary>
        [Fact]
        public void KnownPlate_KeepsItsCustomer_AndTheTakenOrderLeavesTheLookupListUnlessIncluded()
        {
            // Plate 湘A12345 already belongs to customer K001, so the transfer must not ask about
            // it or add to tb_kh.
            SipsDb.Shop("insert into tb_cl(fpzh,fkhh) values('湘A12345','K001')");
            using (FormDriver d = new FormDriver())
            {
                d.Steps.Enqueue(f =>
                {
                    FormDriver.Field<Button>(f, "btnsel").PerformClick();
                    FormDriver.Field<ToolStripButton>(f, "cmd_sure").PerformClick();
                    // Opens the lookup a second time after the transfer. The third queued step
                    // runs there.
                    FormDriver.Field<Button>(f, "btnsel").PerformClick();
                    // After the transfer and the cancelled second lookup, the order field is
                    // blank.
                    Assert.Equal("", FormDriver.Field<TextBox>(f, "txtWtsh").Text);
                });
                d.Steps.Enqueue(Pick("20240500001", "20240500001"));
                d.Steps.Enqueue(f =>
                {
                    DataGridView g = FormDriver.Field<DataGridView>(f, "grd_lookwts");
                    // The taken order is filtered out of the default list.
                    Assert.Equal(0, g.Rows.Count);
                    FormDriver.Field<CheckBox>(f, "chkYzr").Checked = true;
                    FormDriver.Field<ToolStripButton>(f, "btn_query").PerformClick();
                    // With chkYzr checked and the list queried again, the taken order returns with
                    // T in colflag.
                    Assert.Equal("20240500001 T", g.Rows[0].Cells["col_wtsh"].Value + " " + g.Rows[0].Cells["colflag"].Value);
                    FormDriver.Field<ToolStripButton>(f, "btnExit").PerformClick();
                });
                Open(d);
                // No plate question appears because the plate is known.
                Assert.Equal(new[] { "确定要转入?", "转入成功,请进行发料确认" }, d.Messages);
            }
            Assert.Equal("", Db.Rows("select fkhh from tb_kh"));
            Assert.Equal("21240500001 K001 湘A12345", Db.Rows("select fwtsh,fkhh,fpzh from tb_wts"));
            Assert.Equal("20240500001 21240500001", Db.Rows("select frkdjh_dms,frkdjh from tb_rkdjh_valsanex"));
        }
    }

    /// <summary>
    /// S10 报货管理 (frmBhgl with ReportEditForm), S11 报货查询 (frmBhcx) and S12 提货管理 (frmThgl),
    /// driven through ClassHelper as the host opens them.
    /// </summary>
    public class BhScreenTests
    {
        static readonly string Today = DateTime.Now.ToString("yyyy-MM-dd");

        /// <summary>
        /// Clears the report tables and the 报货单号 numbering so each new report starts at 0001. 王五
        /// and 个 are the only staff member and unit on offer.
        /// </summary>
        public BhScreenTests()
        {
            SipsDb.Shop("delete from tb_dhrb; delete from tb_dhrb_mx; delete from tb_djhctrl where fdjhlx='报货单号'; delete from tb_zgxx; delete from tb_jldw; " +
                "insert into tb_zgxx(fzgdm,fxm) values('001','王五'); insert into tb_jldw(fjldw) values('个')");
        }

        /// <summary>
        /// Shorthand for reading a named control from the current form.
        /// </summary>
        static T F<T>(Form f, string name)
        {
            return FormDriver.Field<T>(f, name);
        }

        static void Click(Form f, string name)
        {
            object c = FormDriver.Field<object>(f, name);
            // Accepts either button type. Any other control fails the cast.
            if (c is Button) ((Button)c).PerformClick(); else ((ToolStripButton)c).PerformClick();
        }

        // Fills the line fields of ReportEditForm: 报货部门, 报货人, part, name, quantity, status.
        static void Line(Form f, string bm, string pjdm, string pjmc, string sl, string zt)
        {
            // The 报货人 is always the only seeded staff member, 王五.
            F<ComboBox>(f, "cmbbhbm").Text = bm;
            F<ComboBox>(f, "cmbbhr").Text = "王五";
            F<TextBox>(f, "txtpjdm").Text = pjdm;
            F<TextBox>(f, "txtpjmc").Text = pjmc;
            F<ComboBox>(f, "cmbjldw").Text = "个";
            F<TextBox>(f, "txtbhsl").Text = sl;
            F<ComboBox>(f, "cmbbhzt").Text = zt;
        }

        [Fact]
        public void S10_AddReportWithTwoLinesSaveReopenChangeSave_KeepsNumberAndLines()
        {
            // The expected report number is yyMMdd plus 0001, for example 2405200001 on
            // 2024-05-20.
            string bhdh = DateTime.Now.ToString("yyMMdd") + "0001";
            using (FormDriver d = new FormDriver())
            {
                // The first step runs on 报货管理, where Add lists the new number. Edit then opens
                // ReportEditForm for it.
                d.Steps.Enqueue(f =>
                {
                    Click(f, "btnAdd");
                    DataGridView g = F<DataGridView>(f, "dgvBh");
                    Assert.Equal(bhdh + " 湘A12345", g.Rows[0].Cells["colBhdh"].Value + " " + g.Rows[0].Cells["colPzh"].Value);
                    g.CurrentCell = g.Rows[0].Cells["colBhdh"];
                    Click(f, "btnEdit");
                });
                d.Steps.Enqueue(f =>
                {
                    F<TextBox>(f, "txtpzh").Text = "湘A12345";
                    F<ComboBox>(f, "cmbgdms").Text = "自动";
                    F<DateTimePicker>(f, "dtpCcrq").Value = new DateTime(2020, 3, 1);
                    F<TextBox>(f, "txtpp").Text = "标致";
                    F<TextBox>(f, "txtcxdl").Text = "408";
                    F<TextBox>(f, "txtkhmc").Text = "张三";
                    // Pressing 添加 with every line field empty is refused on the department first.
                    Click(f, "btnin");
                    Line(f, "综合库房", "P001", "机油", "0", "已要货");
                    // Clears only 报货人, so the next refusal is about that field.
                    F<ComboBox>(f, "cmbbhr").Text = "";
                    Click(f, "btnin");
                    // A quantity of 0 is refused.
                    Line(f, "综合库房", "P001", "机油", "0", "已要货");
                    Click(f, "btnin");
                    // With quantity 2, the P001 line is added without a message.
                    F<TextBox>(f, "txtbhsl").Text = "2";
                    Click(f, "btnin");
                    Line(f, "采购部", "P002", "滤芯", "1", "已要货");
                    // Refused because this line has no supplier.
                    Click(f, "btnin");
                    F<TextBox>(f, "txtghs").Text = "甲公司";
                    // Refused because this line has no brand.
                    Click(f, "btnin");
                    F<TextBox>(f, "txtPjpp").Text = "博世";
                    F<TextBox>(f, "txtzbqx").Text = "1年";
                    F<TextBox>(f, "txtjg").Text = "20";
                    // The brand, warranty and price complete the P002 line, bringing the grid to
                    // the two lines asserted below.
                    Click(f, "btnin");
                    Assert.Equal(2, F<DataGridView>(f, "detailGrid").Rows.Count);
                    Click(f, "cmd_sure");
                });
                // The third step sees the saved header, with the generated number filled into
                // txtbhdh.
                d.Steps.Enqueue(f =>
                {
                    Assert.Equal("湘A12345 标致 " + bhdh, F<TextBox>(f, "txtpzh").Text + " " + F<TextBox>(f, "txtpp").Text + " " + F<TextBox>(f, "txtbhdh").Text);
                    DataGridView g = F<DataGridView>(f, "detailGrid");
                    g.CurrentCell = g.Rows[0].Cells["colpjdm2"];
                    // Deleting a line that is already saved is refused, so P001 stays.
                    Click(f, "btndel");
                    Line(f, "综合库房", "P003", "火花塞", "4", "已到货");
                    F<TextBox>(f, "txtsl").Text = "4";
                    F<DateTimePicker>(f, "dtprq").Value = new DateTime(2024, 5, 20);
                    Click(f, "btnin");
                    // Adding P003 again asks whether to update it. The later quantity 3 and date
                    // 2024-05-21 replace 4 and 2024-05-20.
                    Line(f, "综合库房", "P003", "火花塞", "3", "已到货");
                    F<TextBox>(f, "txtsl").Text = "3";
                    F<DateTimePicker>(f, "dtprq").Value = new DateTime(2024, 5, 21);
                    Click(f, "btnin");
                    F<TextBox>(f, "txtbzsm").Text = "急件";
                    Click(f, "cmd_sure");
                });
                Open(d, h => h.Show_Bhgl(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "admin"));
                // Each refusal, question and confirmation is listed once, in the order the clicks
                // above produce them.
                Assert.Equal(new[] { "请选择报货部门!", "请选择报货人!", "报货数量必须大于0!", "请填写供货商!", "请填写配件品牌!", "确认保存?", "保存成功",
                    "当前记录已保存不能删除!", "配件代码【P003】已存在,是否更新!", "确认保存?", "保存成功" }, d.Messages);
            }
            // fdjr is the user passed to Show_Bhgl, and fdjrq is today.
            Assert.Equal(bhdh + " 湘A12345 2020-03-01 自动 标致 408 张三 admin " + Today + " 急件",
                Db.Rows("select fbhdh,fpzh,fccrq,fgdms,fpp,fcxdl,fkhmc,fdjr,fdjrq,fbzsm from tb_dhrb"));
            // Lines without an arrival keep a 0.00 count and the 1900-01-01 date. P003 keeps only
            // its updated values.
            Assert.Equal("综合库房 王五 P001 机油 个 2.00 已要货  0.00 1900-01-01|" +
                "采购部 王五 P002 滤芯 个 1.00 已要货 甲公司 0.00 1900-01-01|" +
                "综合库房 王五 P003 火花塞 个 3.00 已到货  3.00 2024-05-21",
                Db.Rows("select fbhbm,fbhr,fpjdm,fpjmc,fdw,fyhsl,fbhzt,fghs,fdhsl,fdhsj from tb_dhrb_mx where fbhdh=@p0 order by fpjdm", bhdh));
        }

        /// <summary>
        /// Lets each test choose which ClassHelper screen to open.
        /// </summary>
        static void Open(FormDriver d, Action<ClassHelper> show)
        {
            d.Run(() => show(new ClassHelper()));
        }

        // Report 2405200001 (湘A12345) with two lines and 2405200002 (湘B00001) with one, as ReportEditForm writes them.
        static void Report()
        {
            // The parameters map as @p0 today, @p1 today 10:00, @p2 today, @p3 three days ago, @p4
            // today 11:00. The single 2405200002 line is therefore dated three days back, outside
            // today's range.
            SipsDb.Shop("insert into tb_dhrb(fbhdh,fpzh,fdph,fccrq,fpp,fcxdl,fgdms,fdjr,fdjrq) values('2405200001','湘A12345','LSV1','2020-03-01','标致','408','自动','admin',@p0); insert into tb_dhrb(fbhdh,fpzh,fdjrq) values('2405200002','湘B00001',@p0); " +
                "insert into tb_dhrb_mx(fbhdh,fbhsj,fbhbm,fbhr,fpjdm,fpjmc,fyhsl,fyjdhsj,fdhsl,fdhsj,fjfsl,fjfsj,fbhzt) values('2405200001',@p1,'综合库房','王五','P001','机油',2,@p2,2,@p2,0,'1900-01-01','已到货'); " +
                "insert into tb_dhrb_mx(fbhdh,fbhsj,fbhbm,fbhr,fpjdm,fpjmc,fyhsl,fdhsl,fdhsj,fjfsl,fjfsj,fbhzt) values('2405200001',@p4,'采购部','王五','P002','滤芯',1,0,'1900-01-01',0,'1900-01-01','已要货'); " +
                "insert into tb_dhrb_mx(fbhdh,fbhsj,fbhbm,fbhr,fpjdm,fpjmc,fyhsl,fdhsl,fdhsj,fjfsl,fjfsj,fbhzt) values('2405200002',@p3,'综合库房','王五','P001','机油',5,0,'1900-01-01',0,'1900-01-01','已要货')",
                DateTime.Today, DateTime.Today.AddHours(10), DateTime.Today, DateTime.Today.AddDays(-3), DateTime.Today.AddHours(11));
        }

        // The 报货管理 step that opens the first listed report in ReportEditForm.
        static void EditFirstReport(Form f)
        {
            // Queries first, because the list is filled only by the query.
            Click(f, "btnQuery");
            DataGridView g = F<DataGridView>(f, "dgvBh");
            g.CurrentCell = g.Rows[0].Cells["colBhdh"];
            Click(f, "btnEdit");
        }

        [Fact]
        public void Entry_RefusesLinesAndHeadersMissingWhatTheirStatusNeeds_SavingNothing()
        {
            Report();
            using (FormDriver d = new FormDriver())
            {
                d.Steps.Enqueue(EditFirstReport);
                d.Steps.Enqueue(f =>
                {
                    DataGridView g = F<DataGridView>(f, "detailGrid");
                    // Calls the grid's protected double-click handler on the first row, which
                    // loads that line into the edit fields.
                    typeof(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(g, new object[] { new DataGridViewCellEventArgs(0, 0) });
                    // Row 0 is P001, with its arrival of 2 dated today.
                    Assert.Equal("P001 已到货 2.00 " + Today, F<TextBox>(f, "txtpjdm").Text + " " + F<ComboBox>(f, "cmbbhzt").Text + " " +
                        F<TextBox>(f, "txtsl").Text + " " + F<DateTimePicker>(f, "dtprq").Value.ToString("yyyy-MM-dd"));
                    // The status 已报货 requires a reason.
                    F<ComboBox>(f, "cmbbhzt").Text = "已报货";
                    Click(f, "btnin");
                    F<ComboBox>(f, "cmbbhzt").Text = "已到货";
                    // An arrival quantity of 0 is refused.
                    F<TextBox>(f, "txtsl").Text = "0";
                    Click(f, "btnin");
                    F<TextBox>(f, "txtsl").Text = "2";
                    // The 1900-01-01 date counts as no date.
                    F<DateTimePicker>(f, "dtprq").Value = new DateTime(1900, 1, 1);
                    Click(f, "btnin");
                    F<ComboBox>(f, "cmbbhzt").Text = "已交付";
                    // The status 已交付 is refused first on its quantity, then on its date.
                    Click(f, "btnin");
                    F<TextBox>(f, "txtjfsl").Text = "1";
                    Click(f, "btnin");
                    // An empty plate blocks saving, and so does a 1900-01-01 factory date.
                    F<TextBox>(f, "txtpzh").Text = "";
                    Click(f, "cmd_sure");
                    F<TextBox>(f, "txtpzh").Text = "湘A12345";
                    F<DateTimePicker>(f, "dtpCcrq").Value = new DateTime(1900, 1, 1);
                    Click(f, "cmd_sure");
                    Click(f, "btnExit");
                });
                Open(d, h => h.Show_Bhgl(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "admin"));
                Assert.Equal(new[] { "请填未采购原因!", "到货数量必须大于0!", "到货日期不能为空!", "交付数量必须大于0!", "交付日期不能为空!",
                    "请填写牌照号!", "请填写出厂日期!" }, d.Messages);
            }
            // Both lines keep their seeded status, showing that nothing was saved.
            Assert.Equal("P001 已到货|P002 已要货", Db.Rows("select fpjdm,fbhzt from tb_dhrb_mx where fbhdh='2405200001' order by fpjdm"));
        }

        [Fact]
        public void Delete_RemovesTheChosenLineOfTheSortedGrid_AndRefusesASavedLineWithALargeId()
        {
            Report();
            // This saved P003 line has the explicit id 40000, which the delete step must refuse.
            SipsDb.Shop("insert into tb_dhrb_mx(fid,fbhdh,fbhsj,fbhbm,fbhr,fpjdm,fpjmc,fyhsl,fdhsl,fdhsj,fjfsl,fjfsj,fbhzt) " +
                "values(40000,'2405200001',@p0,'综合库房','王五','P003','火花塞',1,0,'1900-01-01',0,'1900-01-01','已要货')", DateTime.Today.AddHours(12));
            using (FormDriver d = new FormDriver())
            {
                d.Steps.Enqueue(EditFirstReport);
                d.Steps.Enqueue(f =>
                {
                    Line(f, "综合库房", "P004", "刹车片", "1", "已要货");
                    Click(f, "btnin");
                    Line(f, "综合库房", "P005", "雨刮", "1", "已要货");
                    Click(f, "btnin");
                    DataGridView g = F<DataGridView>(f, "detailGrid");
                    // After the descending sort, row 0 is the unsaved P005.
                    g.Sort(g.Columns["colpjdm2"], System.ComponentModel.ListSortDirection.Descending);
                    g.CurrentCell = g.Rows[0].Cells["colpjdm2"];
                    // Removes P005 after the 确认删除? question.
                    Click(f, "btndel");
                    // Selects the saved P003 wherever the sort put it. Its delete is refused.
                    g.CurrentCell = g.Rows.Cast<DataGridViewRow>().Single(r => r.Cells["colpjdm2"].Value.ToString() == "P003").Cells["colpjdm2"];
                    Click(f, "btndel");
                    // P005 is gone while P003 remains in the sorted order.
                    Assert.Equal("P004 P003 P002 P001", string.Join(" ", g.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["colpjdm2"].Value)));
                    Click(f, "btnExit");
                });
                Open(d, h => h.Show_Bhgl(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "admin"));
                Assert.Equal(new[] { "确认删除?", "当前记录已保存不能删除!" }, d.Messages);
            }
        }

        [Fact]
        public void S11_Query_FindsLinesByDatePlatePartAndStatus()
        {
            Report();
            using (FormDriver d = new FormDriver())
            {
                d.Steps.Enqueue(f =>
                {
                    DataGridView g = F<DataGridView>(f, "dgvBhmx");
                    // Formats each listed line as number, part and status, joined by "|".
                    Func<string> rows = () => string.Join("|", g.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["colBhdh"].Value + " " + r.Cells["colPjdm"].Value + " " + r.Cells["colBhzt"].Value));
                    Click(f, "btnQuery");
                    // The default range holds only lines dated today, so the 2405200002 line from
                    // three days ago is missing.
                    Assert.Equal("2405200001 P001 已到货|2405200001 P002 已要货", rows());
                    F<DateTimePicker>(f, "dtpRqB").Value = DateTime.Today.AddDays(-5);
                    F<TextBox>(f, "txtPjdm").Text = "P001";
                    Click(f, "btnQuery");
                    // Widening the start to five days ago brings in the older 2405200002 line,
                    // which the expected result lists first.
                    Assert.Equal("2405200002 P001 已要货|2405200001 P001 已到货", rows());
                    // The plate filter 湘A matches only 湘A12345.
                    F<TextBox>(f, "txtPzh").Text = "湘A";
                    Click(f, "btnQuery");
                    Assert.Equal("2405200001 P001 已到货", rows());
                    F<ComboBox>(f, "cmbBhzt").Text = "已交付";
                    Click(f, "btnQuery");
                    // No line is 已交付, so the grid empties, producing the single 没有符合要求的记录!
                    // message.
                    Assert.Equal("", rows());
                });
                Open(d, h => h.Show_Bhcx(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database));
                Assert.Equal(new[] { "没有符合要求的记录!" }, d.Messages);
            }
        }

        [Fact]
        public void S12_DeliverAnArrivedLine_RefusesZeroThenRecordsQuantityDateAndStatus()
        {
            Report();
            using (FormDriver d = new FormDriver())
            {
                d.Steps.Enqueue(f =>
                {
                    DataGridView g = F<DataGridView>(f, "dgvTh");
                    Click(f, "btnQuery");
                    // Only the line in status 已到货 is offered for delivery.
                    Assert.Equal("2405200001 湘A12345 P001", string.Join("|", g.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["colBhdh"].Value + " " + r.Cells["colPzh"].Value + " " + r.Cells["colPjdm"].Value)));
                    g.CurrentCell = g.Rows[0].Cells["colPjdm"];
                    // A delivery quantity of 0 is refused before the confirmation question.
                    F<TextBox>(f, "txtJfsl").Text = "0";
                    Click(f, "btnTh");
                    // The full-width digit ２ is expected to be stored as 2.00.
                    F<TextBox>(f, "txtJfsl").Text = "２";
                    F<DateTimePicker>(f, "dtpJfsj").Value = new DateTime(2024, 5, 22, 15, 0, 0);
                    Click(f, "btnTh");
                    // The delivered line leaves the list.
                    Assert.Equal(0, g.Rows.Count);
                });
                Open(d, h => h.Show_Thgl(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database));
                Assert.Equal(new[] { "交付数量必须大于0!", "确认提货?", "提货成功!" }, d.Messages);
            }
            // P001 now holds the status 已交付, the quantity 2.00 and the chosen date. P002 is
            // untouched.
            Assert.Equal("P001 已交付 2.00 2024-05-22|P002 已要货 0.00 1900-01-01",
                Db.Rows("select fpjdm,fbhzt,fjfsl,fjfsj from tb_dhrb_mx where fbhdh='2405200001' order by fpjdm"));
        }
    }
}
