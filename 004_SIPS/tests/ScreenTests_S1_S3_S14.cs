/*
 * Drives three screens end to end through the entry points the host calls: the sale-price sync
 * screen from ShowPjXsjTb, the receipt screen from ShowRKD, and the DMS registration dialog. Each
 * test queues one step action per form on a FormDriver, in the order the forms appear. Steps reach
 * controls by field name through FormDriver.Field and press buttons with PerformClick. Message
 * boxes are answered from Answers or with Yes/OK, and their texts are compared after the run.
 * Constructors reset and seed the shop tables through SipsDb.Shop and the DMS tables through
 * SipsDb.Dms. Results are read back through Db.Rows as one trimmed string.
 */
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DBUtility;
using SIPS;
using Xunit;

namespace SIPS.Tests
{
    /// <summary>
    /// S1 配件销售价同步 (frmPjXsjTb with frmSetCk and frmQuery_Tbls), driven through
    /// ClassHelper.ShowPjXsjTb as the host opens it.
    /// </summary>
    public class PjXsjTbScreenTests
    {
        public PjXsjTbScreenTests()
        {
            SipsDb.WriteDmsConfig();
            // Shop side: warehouses 01 and 02 exist, but only 01 is mapped, to position CW01.
            // Warehouse 01 holds three parts priced 10, 20 and 30, and 02 holds P001 at 10.
            SipsDb.Shop("delete from tb_ck; delete from tb_ck_valsanex; delete from tb_sypj; delete from tb_sypj_jgtbls; " +
                "insert into tb_ck(fckdm) values('01'); insert into tb_ck(fckdm) values('02'); " +
                "insert into tb_ck_valsanex(fckdm,fckdm_new) values('01','CW01'); " +
                "insert into tb_sypj(fckdm,fpjdm,fpjmc,fpydm,fxsj1) values('01','P001','机油','JY',10); " +
                "insert into tb_sypj(fckdm,fpjdm,fpjmc,fpydm,fxsj1) values('01','P002','滤芯','LX',20); " +
                "insert into tb_sypj(fckdm,fpjdm,fpjmc,fpydm,fxsj1) values('01','P003','火花塞','HHS',30); " +
                "insert into tb_sypj(fckdm,fpjdm,fpjmc,fpydm,fxsj1) values('02','P001','机油','JY',10)");
            // DMS side: CW01 differs from the shop for P001, at 12.5 and with a new name, and for
            // P003, at 31, but matches for P002 at 20. CW02 holds P001 at 11.
            SipsDb.Dms("delete from TM_STORAGE_POSITION; delete from TM_PART_STOCK; " +
                "insert into TM_STORAGE_POSITION values('CW01','S1','一号'),('CW02','S2','二号'); " +
                "insert into TM_PART_STOCK values('CW01','P001','机油5W30','JY5W30',12.5),('CW01','P002','滤芯','LX',20), " +
                "('CW01','P003','火花塞','HHS',31),('CW02','P001','机油','JY',11)");
        }

        private static void Open(FormDriver d)
        {
            // The queued steps run while this call is still open, so the assertions after Open see
            // every recorded message.
            d.Run(() => new ClassHelper().ShowPjXsjTb(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "admin"));
        }

        [Fact]
        public void S1_QueryTickAllSync_UpdatesPricesAndLogsOneBatch_ThenMapsAndShowsHistory()
        {
            using (FormDriver d = new FormDriver())
            {
                d.Steps.Enqueue(f =>
                {
                    ComboBox ck = FormDriver.Field<ComboBox>(f, "cmbCkdm");
                    // The warehouse list starts with a blank entry, which the next test uses to
                    // query every mapped position.
                    Assert.Equal(new[] { "", "01", "02" }, ck.Items.Cast<object>().Select(o => o.ToString().Trim()).ToArray());
                    ck.Text = "01";
                    FormDriver.Field<Button>(f, "btnQuery").PerformClick();
                    DataGridView g = FormDriver.Field<DataGridView>(f, "dgvTb");
                    // Only parts whose DMS price differs are listed. P002 has the same price, 20,
                    // on both sides and is left out.
                    Assert.Equal(new[] { "P001", "P003" }, g.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["colPjdm"].Value.ToString().Trim()).OrderBy(s => s).ToArray());
                    FormDriver.Field<CheckBox>(f, "cbAll").Checked = true;
                    // With every row ticked, sync asks for confirmation, gets the default Yes and
                    // writes. The next two clicks open two more forms, served by the second and
                    // third steps.
                    FormDriver.Field<ToolStripButton>(f, "btnSync").PerformClick();
                    FormDriver.Field<ToolStripButton>(f, "btnSetCk").PerformClick();
                    FormDriver.Field<ToolStripButton>(f, "btnHistoryQuery").PerformClick();
                });
                d.Steps.Enqueue(f =>
                {
                    DataGridView g = FormDriver.Field<DataGridView>(f, "dgvCk");
                    Assert.Equal(2, g.Rows.Count);
                    // Warehouse 02 has no mapping yet. Setting CW02 on its row and saving adds the
                    // 02 CW02 mapping checked at the end.
                    g.Rows[1].Cells["colCkdmNew"].Value = "CW02";
                    FormDriver.Field<ToolStripButton>(f, "btnSave").PerformClick();
                });
                d.Steps.Enqueue(f =>
                {
                    // The batch number starts with TB, so this filter finds the two log rows just
                    // written.
                    FormDriver.Field<TextBox>(f, "txtLsh").Text = "TB";
                    FormDriver.Field<ToolStripButton>(f, "btnQuery").PerformClick();
                    Assert.Equal(2, FormDriver.Field<DataGridView>(f, "dgvTbls").Rows.Count);
                });
                Open(d);
                Assert.Equal(new[] { "确认同步以下配件销售价?", "同步成功!", "保存成功!" }, d.Messages);
            }
            // P001 takes 12.50 and P003 31.00 from CW01, and P002 stays 20.00. Warehouse 02 keeps
            // 10.00 because it had no mapping when sync ran.
            Assert.Equal("01 P001 12.50|01 P002 20.00|01 P003 31.00|02 P001 10.00",
                Db.Rows("select fckdm,fpjdm,fxsj1 from tb_sypj order by fckdm,fpjdm"));
            DataTable log = SipsDb.Shop("select flsh,fckdm_new,fpjdm,fpjmc_new,fxsj,fxsj_new,fczr from tb_sypj_jgtbls order by fpjdm");
            Assert.Equal(2, log.Rows.Count);
            string flsh = log.Rows[0]["flsh"].ToString();
            // Both log rows share one batch number: TB, the local yyMMdd, then four digits.
            Assert.Matches("^TB" + DateTime.Now.ToString("yyMMdd") + @"\d{4}$", flsh);
            // Each log row keeps the old price, the new price, the DMS name and the user passed to
            // ShowPjXsjTb.
            Assert.Equal("CW01 P001 机油5W30 10.00 12.50 admin|CW01 P003 火花塞 30.00 31.00 admin",
                Db.Rows("select fckdm_new,fpjdm,fpjmc_new,fxsj,fxsj_new,fczr from tb_sypj_jgtbls where flsh=@p0 order by fpjdm", flsh));
            Assert.Equal("01 CW01|02 CW02", Db.Rows("select fckdm,fckdm_new from tb_ck_valsanex order by fckdm"));
        }

        /// <summary>
        /// A warehouse without a mapping is refused; a blank warehouse queries every mapped
        /// position; 同步 wants a ticked row and the user's yes; only the row ticked through the
        /// 选择 column is synced.
        /// </summary>
        [Fact]
        public void QueryAndSync_FollowMappingTicksAndConfirmation()
        {
            // Adds unmapped warehouse 03 and maps 02 to CW02, so a blank query covers two
            // positions.
            SipsDb.Shop("insert into tb_ck(fckdm) values('03'); insert into tb_ck_valsanex(fckdm,fckdm_new) values('02','CW02')");
            using (FormDriver d = new FormDriver())
            {
                // Answers are used in order: OK for the two notices, then No to the first
                // confirmation and Yes to the second.
                foreach (DialogResult r in new[] { DialogResult.OK, DialogResult.OK, DialogResult.No, DialogResult.Yes })
                    d.Answers.Enqueue(r);
                d.Steps.Enqueue(f =>
                {
                    ComboBox ck = FormDriver.Field<ComboBox>(f, "cmbCkdm");
                    Button query = FormDriver.Field<Button>(f, "btnQuery");
                    ToolStripButton sync = FormDriver.Field<ToolStripButton>(f, "btnSync");
                    DataGridView g = FormDriver.Field<DataGridView>(f, "dgvTb");
                    ck.Text = "03";
                    // Warehouse 03 has no mapped position, so the query is refused with the first
                    // message.
                    query.PerformClick();
                    ck.Text = "";
                    // A blank warehouse lists the differing parts of every mapped position: CW01's
                    // P001 and P003, and CW02's P001 at 11 against 10.
                    query.PerformClick();
                    Assert.Equal(new[] { "CW01 P001", "CW01 P003", "CW02 P001" }, g.Rows.Cast<DataGridViewRow>()
                        .Select(r => r.Cells["colNewCw"].Value.ToString().Trim() + " " + r.Cells["colPjdm"].Value.ToString().Trim()).OrderBy(v => v).ToArray());
                    // Nothing is ticked yet, so this click only brings up the notice asking to
                    // choose parts.
                    sync.PerformClick();
                    // The tick is set through a click on the colSel cell, so the form's own click
                    // handler does the ticking.
                    RkdScreenTests.ClickRow(g, "colSel", g.Rows.Cast<DataGridViewRow>().First(r => r.Cells["colNewCw"].Value.ToString().Trim() == "CW02"));
                    // The first sync is answered No and must write nothing. The second is answered
                    // Yes and syncs only the ticked CW02 row.
                    sync.PerformClick();
                    sync.PerformClick();
                });
                Open(d);
                Assert.Equal(new[] { "请先设置[03]库对应仓位!", "请先选择需要同步的配件!", "确认同步以下配件销售价?", "确认同步以下配件销售价?", "同步成功!" }, d.Messages);
            }
            // Only 02 P001 moves, to 11.00. The CW01 rows were listed but not ticked, so they keep
            // their prices.
            Assert.Equal("01 P001 10.00|01 P002 20.00|01 P003 30.00|02 P001 11.00",
                Db.Rows("select fckdm,fpjdm,fxsj1 from tb_sypj order by fckdm,fpjdm"));
            // The single log row shows warehouse 02, its position CW02, and the price change from
            // 10.00 to 11.00.
            Assert.Equal("02 CW02 P001 10.00 11.00", Db.Rows("select fckdm,fckdm_new,fpjdm,fxsj,fxsj_new from tb_sypj_jgtbls"));
        }
    }

    /// <summary>
    /// S3 入库单 (frmValsanex_rkd), driven through ClassHelper.ShowRKD.
    /// </summary>
    public class RkdScreenTests
    {
        public RkdScreenTests()
        {
            SipsDb.WriteDmsConfig();
            // RK002 is already recorded locally as RK-LOCAL-2. The staging table starts with an
            // OLD row that a confirmed receipt is expected to replace.
            SipsDb.Shop("delete from tb_ck_valsanex; delete from tb_sypj; delete from tb_rkdjh_valsanex; delete from Tb_Rkmx_valsanex; " +
                "insert into tb_ck_valsanex(fckdm,fckdm_new) values('01','CW01'); " +
                "insert into tb_sypj(fckdm,fpjdm,fpjmc,fpydm,fxsj1) values('01','P001','机油','JY',10); " +
                "insert into tb_rkdjh_valsanex(frkdjh_dms,frkdjh) values('RK002','RK-LOCAL-2'); " +
                "insert into Tb_Rkmx_valsanex(frkdjh,fpjdm) values('OLD','OLD')");
            // RK001 has two lines, one for P100, which the shop lacks. RK003 sits at position
            // CW09, which has no mapping. RK000 is dated 30 days back, and RK002 is already taken.
            SipsDb.Dms("delete from TM_STORAGE_POSITION; delete from TT_PART_BUY; delete from TT_PART_BUY_ITEM; " +
                "insert into TM_STORAGE_POSITION values('CW01','S1','一号'),('CW09','S9','九号'); " +
                "insert into TT_PART_BUY values('RK001','G01','供应商一',13,'12781001',113,100,now()),('RK002','G01','供应商一',13,'12781001',10,11.3,now()), " +
                "('RK003','G02','供应商二',13,'12781001',5,5.65,now()),('RK000','G01','供应商一',13,'12781001',1,1.13,now() - interval '30 days'); " +
                "insert into TT_PART_BUY_ITEM values('RK001','CW01','P001','机油',2,10,20,11.3,22.6,'桶','A-01','FP1'), " +
                "('RK001','CW01','P100','空气滤清器总成(进口)^',1.5,50,75,56.5,84.75,'个','B-02','FP1'),('RK002','CW01','P001','机油',1,10,10,11.3,11.3,'桶','A-01','FP2'), " +
                "('RK003','CW09','P200','刹车片',1,5,5,5.65,5.65,'套','C-03','FP3'),('RK000','CW01','P001','机油',1,1,1,1.13,1.13,'桶','A-01','FP0')");
        }

        private static void Open(FormDriver d)
        {
            d.Run(() => new ClassHelper().ShowRKD(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "admin"));
        }

        /// <summary>Selects a row the way a click on its first cell does.</summary>
        internal static void ClickRow(DataGridView g, string column, string value)
        {
            // Single throws if the value is missing or repeated in the column, so a step cannot
            // click an unintended row.
            ClickRow(g, column, g.Rows.Cast<DataGridViewRow>().Single(r => r.Cells[column].Value.ToString().Trim() == value));
        }

        internal static void ClickRow(DataGridView g, string column, DataGridViewRow row)
        {
            // Setting CurrentCell alone raises no CellClick. The protected OnCellClick is
            // therefore invoked through reflection, so the form's click handler runs as it would
            // for a mouse click.
            g.CurrentCell = row.Cells[column];
            typeof(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(g, new object[] { new DataGridViewCellEventArgs(g.CurrentCell.ColumnIndex, row.Index) });
        }

        private static string[] Column(DataGridView g, string column)
        {
            // Values are sorted, so the assertions do not depend on the grid's row order.
            return g.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[column].Value.ToString().Trim()).OrderBy(v => v).ToArray();
        }

        [Fact]
        public void S3_QueryPickReceiptConfirm_CreatesMissingPartAndFillsStaging()
        {
            using (FormDriver d = new FormDriver())
            {
                d.Steps.Enqueue(f =>
                {
                    // A start date one week back takes in RK001 and RK003 and leaves out the
                    // 30-day-old RK000. RK002 is absent because it is already taken, and it
                    // appears only when chkYzr is ticked.
                    FormDriver.Field<DateTimePicker>(f, "dtpRkrqB").Value = DateTime.Today.AddDays(-7);
                    FormDriver.Field<Button>(f, "btnQuery").PerformClick();
                    DataGridView heads = FormDriver.Field<DataGridView>(f, "dgRkdj");
                    Assert.Equal(new[] { "RK001", "RK003" }, Column(heads, "colrkdh"));
                    ClickRow(heads, "colrkdh", "RK003");
                    Assert.Equal(new[] { "P200" }, Column(FormDriver.Field<DataGridView>(f, "dgvrkmx"), "colPjdm1"));
                    // The arrow keys move the current row without a cell click.
                    DataGridViewRow rk001 = heads.Rows.Cast<DataGridViewRow>().Single(r => r.Cells["colrkdh"].Value.ToString() == "RK001");
                    // Only the current cell moves here, with no click. The staging rows checked at
                    // the end must still be RK001's, so sync has to follow the current row.
                    heads.CurrentCell = rk001.Cells["colrkdh"];
                    // The header amounts are 100 without tax and 113 with tax, shown with two
                    // decimals.
                    Assert.Equal("100.00 113.00", rk001.Cells["colje_bhs"].Value + " " + rk001.Cells["colje_hs"].Value);
                    FormDriver.Field<ToolStripButton>(f, "btnSync").PerformClick();
                    // After a successful confirm the screen is closed.
                    Assert.True(f.IsDisposed || !f.Visible);
                });
                Open(d);
                Assert.Equal(new[] { "配件明细中有【1】个配件不存在,是否自动新建!", "调取维修系统入库单成功!" }, d.Messages);
            }
            // P100 is created in warehouse 01, which maps from CW01. The caret is dropped from its
            // name, KQLQQZCJK is built from the name's initials, and the unit, position and
            // purchase price 50 are copied.
            Assert.Equal("01 P100 空气滤清器总成(进口) KQLQQZCJK 个 B-02 50.00",
                Db.Rows("select fckdm,fpjdm,fpjmc,fpydm,fjldw,fcw,fgj from tb_sypj where fpjdm<>'P001'"));
            // The OLD staging row is gone. Both RK001 lines are copied, and fckdm takes S1, the
            // second field of CW01's TM_STORAGE_POSITION row.
            Assert.Equal("RK001 S1 CW01 P001 机油 桶 2.00 10.00 20.00 11.30 22.60|RK001 S1 CW01 P100 空气滤清器总成(进口) 个 1.50 50.00 75.00 56.50 84.75",
                Db.Rows("select frkdjh,fckdm,fcw,fpjdm,fpjmc,fjldw,frksl,fgj,fgjje,fdj,fje from Tb_Rkmx_valsanex order by fpjdm"));
        }

        /// <summary>
        /// 确定 refuses a receipt already taken and a line whose position has no mapping, and
        /// answering No to creating parts leaves both tables as they were.
        /// </summary>
        [Fact]
        public void Confirm_RefusesTakenReceiptAndUnmappedPositionAndDeclinedCreation_WritingNothing()
        {
            using (FormDriver d = new FormDriver())
            {
                // Two OK answers cover the two refusals, then No declines the question about
                // creating parts.
                d.Answers.Enqueue(DialogResult.OK);
                d.Answers.Enqueue(DialogResult.OK);
                d.Answers.Enqueue(DialogResult.No);
                d.Steps.Enqueue(f =>
                {
                    // With this box ticked, the already-taken RK002 is listed as well.
                    FormDriver.Field<CheckBox>(f, "chkYzr").Checked = true;
                    FormDriver.Field<Button>(f, "btnQuery").PerformClick();
                    DataGridView heads = FormDriver.Field<DataGridView>(f, "dgRkdj");
                    Assert.Equal(new[] { "RK001", "RK002", "RK003" }, Column(heads, "colrkdh"));
                    // Order matters: the taken receipt and the unmapped position are refused
                    // first, then RK001 reaches the creation question, which is declined.
                    foreach (string rkdh in new[] { "RK002", "RK003", "RK001" })
                    {
                        ClickRow(heads, "colrkdh", rkdh);
                        FormDriver.Field<ToolStripButton>(f, "btnSync").PerformClick();
                    }
                    // Declining the creation keeps the screen open.
                    Assert.True(f.Visible);
                });
                Open(d);
                Assert.Equal(new[] { "该入库单已经入库,对应入库单号【RK-LOCAL-2】!", "配件明细中仓位【CW09】未设置对应仓库关系,请设置!",
                    "配件明细中有【1】个配件不存在,是否自动新建!" }, d.Messages);
            }
            // No part was created and the OLD staging row remains, so none of the three attempts
            // wrote anything.
            Assert.Equal("01 P001", Db.Rows("select fckdm,fpjdm from tb_sypj"));
            Assert.Equal("OLD OLD", Db.Rows("select frkdjh,fpjdm from Tb_Rkmx_valsanex"));
        }
    }

    /// <summary>
    /// S14 DMS registration (frmRegisterDB2), opened from S1's 注册DMS. The form writes
    /// DMSConfig.txt into the current directory, which the tests point at a folder of their own.
    /// </summary>
    public class RegisterDB2ScreenTests : IDisposable
    {
        /// <summary>
        /// Each test gets its own temporary folder, which Dispose removes.
        /// </summary>
        private readonly string _dir = Path.Combine(Path.GetTempPath(), "sips-reg-" + Guid.NewGuid().ToString("N"));
        private readonly string _cwd = Environment.CurrentDirectory;

        public RegisterDB2ScreenTests()
        {
            SipsDb.WriteDmsConfig();
            SipsDb.Shop("delete from tb_ywcs");
            Directory.CreateDirectory(Path.Combine(_dir, "Config"));
            // The form writes DMSConfig.txt into the current directory, so the test points it at
            // the temporary folder and Dispose restores the old one.
            Environment.CurrentDirectory = _dir;
        }

        public void Dispose()
        {
            // The old directory is restored before the delete, so the folder is no longer current
            // while it is removed.
            Environment.CurrentDirectory = _cwd;
            Directory.Delete(_dir, true);
        }

        /// <summary>
        /// The login box (port, user, password) is hidden on the form and keeps its preset, DB2's
        /// port 50000, which start-services.sh forwards to the DMS stand-in.
        /// </summary>
        private static void Fill(Form f, string server, string database)
        {
            FormDriver.Field<ComboBox>(f, "cmbServer").Text = server;
            FormDriver.Field<ComboBox>(f, "cmbDataBase").Text = database;
        }

        [Fact]
        public void S14_LoadSeedsChooseFolderRegister_WritesEncryptedConfigAndRecordsServer()
        {
            // The install folder's Config.info carries the address that btnDir is expected to
            // place in the server box.
            File.WriteAllText(Path.Combine(_dir, "Config", "Config.info"), "Title=DMS\nMainUrl=http://127.0.0.1:8080/dms\n");
            using (FormDriver d = new FormDriver())
            {
                // The first step opens the registration dialog from the sync screen. The second
                // step serves that dialog, and the third serves the folder browser it opens.
                d.Steps.Enqueue(f => FormDriver.Field<ToolStripButton>(f, "btnRegister_DB2").PerformClick());
                d.Steps.Enqueue(f =>
                {
                    // Opening the dialog has seeded tb_ywcs with the default server '.' and the
                    // database infodms.
                    Assert.Equal("DMS服务器IP . 新DMS系统的IP地址|DMS数据库名称 infodms 新DMS系统的数据库名称",
                        Db.Rows("select fcsmc,fcsvalue,fsm from tb_ywcs where fcstype='DMS' order by fcsmc desc"));
                    Fill(f, ".", "infodms");
                    FormDriver.Field<Button>(f, "btnDir").PerformClick();
                    Assert.Equal("127.0.0.1", FormDriver.Field<ComboBox>(f, "cmbServer").Text);
                    // Registration succeeds silently, with DialogResult OK and no message.
                    FormDriver.Field<ToolStripButton>(f, "btnRegist").PerformClick();
                    Assert.Equal(DialogResult.OK, f.DialogResult);
                });
                d.Steps.Enqueue(f =>
                {
                    FormDriver.Field<FolderBrowserDialog>(f, "owner").SelectedPath = _dir;
                    f.DialogResult = DialogResult.OK;
                });
                d.Run(() => new ClassHelper().ShowPjXsjTb(SipsDb.Server, SipsDb.User, SipsDb.Password, SipsDb.Database, "admin"));
                Assert.Empty(d.Messages);
            }
            // The file holds the DB2 ODBC connection string encrypted with DESEncrypt. The port
            // comes from the hidden preset.
            Assert.Equal("Driver={IBM DB2 ODBC DRIVER};Database=infodms;hostname=127.0.0.1;port=50000;protocol=TCPIP; uid=infodms; pwd=<password>", DESEncrypt.Decrypt(File.ReadAllText(Path.Combine(_dir, "DMSConfig.txt"))));
            Assert.Equal("DMS服务器IP 127.0.0.1|DMS数据库名称 infodms",
                Db.Rows("select fcsmc,fcsvalue from tb_ywcs where fcstype='DMS' order by fcsmc desc"));
        }

        /// <summary>
        /// 注册 with an empty server or database says so and keeps the dialog open; a database
        /// that does not exist reports the failure, writes no file and leaves tb_ywcs as seeded;
        /// 选择新系统安装目录 cancelled asks for the folder.
        /// </summary>
        [Fact]
        public void Register_RefusesEmptyFieldsAndUnknownDatabase_WritingNothing()
        {
            // Connect is called only for its effect, and its result is not checked here.
            SipsDb.Connect();
            using (FormDriver d = new FormDriver())
            {
                d.Steps.Enqueue(f =>
                {
                    // No step is queued for the folder browser, so the driver closes it at once
                    // and no folder is chosen, which brings the first message.
                    FormDriver.Field<Button>(f, "btnDir").PerformClick();
                    // A single space must count as an empty server, so the value is trimmed before
                    // the check.
                    Fill(f, " ", "infodms");
                    FormDriver.Field<ToolStripButton>(f, "btnRegist").PerformClick();
                    Fill(f, "127.0.0.1", "");
                    FormDriver.Field<ToolStripButton>(f, "btnRegist").PerformClick();
                    Assert.True(f.Visible);
                    // An unknown database makes registration fail. DialogResult No and isSuccess
                    // false mark that failure.
                    Fill(f, "127.0.0.1", "nosuchdb");
                    FormDriver.Field<ToolStripButton>(f, "btnRegist").PerformClick();
                    Assert.Equal(DialogResult.No, f.DialogResult);
                });
                frmRegisterDB2 reg = new frmRegisterDB2();
                d.Run(() => reg.ShowDialog());
                Assert.False(reg.isSuccess);
                Assert.Equal(new[] { "请选择新系统的安装目录!", "请输入服务器IP！", "请输入数据库名称！" }, d.Messages.Take(3));
                // Only the start of the failure message is compared.
                Assert.StartsWith("注册失败,请确认数据库信息是否正确!", d.Messages[3]);
            }
            Assert.False(File.Exists(Path.Combine(_dir, "DMSConfig.txt")));
            // tb_ywcs still holds the seeded '.' server, so a failed registration records nothing.
            Assert.Equal("DMS服务器IP .|DMS数据库名称 infodms", Db.Rows("select fcsmc,fcsvalue from tb_ywcs order by fcsmc desc"));
        }
    }

    internal static class Db
    {
        /// <summary>The shop query's rows as "a b|c d", fields trimmed, dates as yyyy-MM-dd.</summary>
        public static string Rows(string sql, params object[] ps)
        {
            // Fields are joined with spaces and rows with pipes. DBNull becomes an empty string,
            // dates lose their time part, and every field is trimmed.
            return string.Join("|", SipsDb.Shop(sql, ps).Rows.Cast<DataRow>().Select(r => string.Join(" ", r.ItemArray.Select(v => v is DateTime d ? d.ToString("yyyy-MM-dd") : Convert.ToString(v, CultureInfo.InvariantCulture).Trim()))));
        }
    }
}
