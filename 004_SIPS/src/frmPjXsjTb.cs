/*
 * Finds parts whose fxsj1 in tb_sypj differs from SALE_PRICE returned by
 * PublicClass_VALSANEX.GetPj_VALSANEX for the mapped storage position, lists them in dgvTb, and
 * writes the ticked new prices back with one tb_sypj_jgtbls history row per part. Load checks both
 * connections, fills cmbCkdm and binds grid columns to fixed field names. btnQuery_Click builds a
 * quoted position list, stages the remote rows in a temp table and joins them against tb_sypj.
 * CellClick and cbAll mark rows by writing "√" into fsel, and btnSync_Click reads that mark, so a
 * query must run first. All handlers share dtTb as the grid's data source.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using DBUtility;
using SuperDrive.Common;
using System.Data;
using System.Data.Odbc;
using System.Globalization;

namespace SIPS
{
    /// <summary>
    /// 配件销售价同步
    /// </summary>
    public partial class frmPjXsjTb : Form
    {
        public frmPjXsjTb()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Grid data source shared by every handler; btnQuery_Click replaces it with the query
        /// result table, so later code must reach it through this field rather than a captured
        /// reference.
        /// </summary>
        DataTable dtTb = new DataTable();
        /// <summary>
        /// Written as fczr in each history row; it stays empty unless assigned before a sync.
        /// </summary>
        public string strCzr = string.Empty;

        #region 画面事仵
        //画面加载
        private void frmPjXsjTb_Load(object sender, EventArgs e)
        {
            // Either connection check failing ends the application before the form is used.
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA() )
            {
                Application.Exit(); return;
            }

            if (!PublicClass_VALSANEX.IsConnection_DB2())
            {
                Application.Exit(); return;
            }

            // The combo lists fckdm values from tb_ck; an empty selection later means "all mapped
            // positions".
            PublicClass.subAddCmb("select fckdm from tb_ck with(nolock)", cmbCkdm, true);

            // With auto-generation off, only the designer columns show, and each one binds through
            // DataPropertyName, so these names must match the dtTb columns below and the aliases
            // in btnQuery_Click's final select.
            dgvTb.AutoGenerateColumns = false;
            colSel.DataPropertyName = "fsel";
            colCkdm.DataPropertyName = "fckdm";
            colNewCw.DataPropertyName = "fnewcw";
            colPjdm.DataPropertyName = "fpjdm";
            colPjmc.DataPropertyName = "fpjmc";
            colNewPjmc.DataPropertyName = "fnewpjmc";
            colPydm.DataPropertyName = "fpydm";
            colNewPydm.DataPropertyName = "fnewpydm";
            colDqXsj.DataPropertyName = "fxsj";
            colNewXsj.DataPropertyName = "fnewxsj";

            // Same ten columns as the bindings above, so the grid can bind to an empty table
            // before any query and btnQuery_Click1 can add rows by name.
            dtTb = new DataTable();
            dtTb.Columns.Add("fsel");
            dtTb.Columns.Add("fckdm");
            dtTb.Columns.Add("fnewcw");
            dtTb.Columns.Add("fpjdm");
            dtTb.Columns.Add("fpjmc");
            dtTb.Columns.Add("fnewpjmc");
            dtTb.Columns.Add("fpydm");
            dtTb.Columns.Add("fnewpydm");
            dtTb.Columns.Add("fxsj");
            dtTb.Columns.Add("fnewxsj");
        }

        //设置仓库
        private void btnSetCk_Click(object sender, EventArgs e)
        {
            // ShowDialog does not dispose the form when it closes, so it is disposed here.
            frmSetCk frm = new frmSetCk();
            frm.ShowDialog();
            frm.Dispose();
        }

        //注册DB2
        private void btnRegister_DB2_Click(object sender, EventArgs e)
        {
            frmRegisterDB2 frm = new frmRegisterDB2();
            frm.ShowDialog();
            frm.Dispose();

            // After the registration dialog closes, the ODBC connection string is rebuilt from
            // PublicClass_VALSANEX.GetConnectString_DMS and tested with one open and close.
            try
            {
                //重置DB2路径字窜
                string mDataBaseConnectStr_CDMS = PublicClass_VALSANEX.GetConnectString_DMS();
                OdbcHelper.connectionString = mDataBaseConnectStr_CDMS;
                DBUtility.OdbcHelper.OpenConnect();
                DBUtility.OdbcHelper.CloseConnect();
            }
            catch (Exception ex)
            {
                // Application.Exit returns to this handler, so the error log write on the next
                // line still runs.
                Application.Exit();
                DBUtility.PubConstant.WriteErrorTextNew("测试DB2连接", ex.ToString());
            }
        }

        //关闭
        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        //Datagridview行加载
        private void dgvTb_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvTb);
        }

        //Datagridview行删除
        private void dgvTb_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvTb);
        }
        #endregion

        //查询差异配件
        private void btnQuery_Click(object sender, EventArgs e)
        {
            try
            {
                // Clearing and rebinding first keeps an earlier result from staying on screen if
                // this query stops early.
                Sub_MakeProgress(0, "GET", "差异配件查询");
                dtTb.Clear();
                dgvTb.DataSource = dtTb;

                // A chosen fckdm maps to one position through GetNewCwByCkdm; no choice gathers
                // every mapped position from GetAllNewCw.
                string strCkdm = cmbCkdm.Text.Trim();
                string strWhere = string.Empty;
                if (!string.IsNullOrEmpty(strCkdm))
                {
                    strWhere = PublicClass_BRIVONIA.GetNewCwByCkdm(strCkdm);
                    if (string.IsNullOrEmpty(strWhere))
                    {
                        MessageBox.Show("请先设置[" + strCkdm + "]库对应仓位!", "系统提示",
                            MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Sub_MakeProgress(0, "", "");
                        return;
                    }
                    // The single position is quoted as a SQL literal, for example A1 becomes 'A1',
                    // matching the list format built in the else branch.
                    strWhere = "'" + strWhere + "'";
                }
                else
                {
                    DataSet dsCk = PublicClass_BRIVONIA.GetAllNewCw();
                    if (dsCk != null)
                    {
                        if (dsCk.Tables[0].Rows.Count > 0)
                        {
                            // Builds a comma-separated quoted list; rows A1 and B2 give 'A1','B2',
                            // with no comma after the last item.
                            for (int i = 0; i < dsCk.Tables[0].Rows.Count; i++)
                            {
                                strWhere = strWhere + "'" + dsCk.Tables[0].Rows[i]["fckdm_new"].ToString().Trim() + "'";
                                if (i != dsCk.Tables[0].Rows.Count - 1) { strWhere += ","; }
                            }
                        }
                        else
                        {
                            MessageBox.Show("请先设置对应仓位!", "系统提示",
                                MessageBoxButtons.OK, MessageBoxIcon.Information);
                            Sub_MakeProgress(0, "", "");
                            return;
                        }
                    }
                    else
                    {
                        MessageBox.Show("查询失败!", "系统提示",
                            MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Sub_MakeProgress(0, "", "");
                        return;
                    }
                }

                // Only trailing spaces are removed from the part code, matching the rtrim used on
                // fpjdm in the join and in the sync update, so leading spaces stay significant.
                string strPjdm = txtPjdm.Text.TrimEnd();
                string strPjmc = txtPjmc.Text.Trim();
                string strPydm = txtPydm.Text.Trim();

                DataTable dsSVWPJ = new DataTable();

                Sub_MakeProgress(20, "GET", "差异配件查询");
                // The quoted position list and the three filters go to the remote fetch; a null
                // result is treated as a failed query.
                dsSVWPJ = PublicClass_VALSANEX.GetPj_VALSANEX(strWhere,strPjdm,strPjmc,strPydm);

                if (dsSVWPJ == null)
                {
                    MessageBox.Show("查询失败!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Sub_MakeProgress(0, "", "");
                    return;
                }

                // Every string- or object-typed cell is rewritten through StringHelper.ChkSQL
                // because these values are concatenated into quoted literals of the insert
                // statements below.
                foreach (DataRow r in dsSVWPJ.Rows)
                {
                    for (int i = 0; i < r.ItemArray.Length; i++)
                    {
                        if (dsSVWPJ.Columns[i].DataType == Type.GetType("System.String") ||
                            dsSVWPJ.Columns[i].DataType == Type.GetType("System.Object"))
                        {
                            r[i] = StringHelper.ChkSQL(r[i].ToString());
                        }
                    }
                }
                // No remote rows means nothing to compare, so the temp table is never created.
                if (dsSVWPJ.Rows.Count == 0)
                {
                    MessageBox.Show("没有符合要求的记录!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Sub_MakeProgress(0, "", "");
                    return;
                }

                // #temp is a session temp table, so its creation, the inserts and the final join
                // all rely on running in the session opened here, which the finally block closes.
                DbHelperSQL.OpenConnect();
                string strSql = string.Empty;

                //创建临时表
                strSql = "select top 0 ";
                // select top 0 ... into creates an empty #temp whose columns take these varchar
                // types; no rows are copied.
                strSql += "cast('' as varchar(100)) as STORAGE_POSITION_CODE,";
                strSql += "cast('' as varchar(100)) as PART_NO,";
                strSql += "cast('' as varchar(300)) as PART_NAME,";
                strSql += "cast('' as varchar(100)) as SPELL_CODE,";
                strSql += "cast('' as varchar(100)) as SALE_PRICE";
                strSql += " into #temp";

                if (!DbHelperSQL.ExecuteSql(strSql, 1))
                {
                    MessageBox.Show("查询失败!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Sub_MakeProgress(0, "", "");
                    return;
                }

                for (int i = 0; i < dsSVWPJ.Rows.Count; i++)
                {
                    string strSalePrice;
                    // A price that does not parse as a decimal aborts the whole query rather than
                    // skipping the row, because the price is inserted without quotes.
                    if (!TryGetPrice(dsSVWPJ.Rows[i]["SALE_PRICE"], out strSalePrice))
                    {
                        MessageBox.Show("查询失败!", "系统提示",
                            MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Sub_MakeProgress(0, "", "");
                        return;
                    }

                    //插入临时表
                    strSql = "insert into #temp(STORAGE_POSITION_CODE,PART_NO,PART_NAME,SPELL_CODE,SALE_PRICE) \r\n";
                    // Text fields go inside single quotes while the price from TryGetPrice is
                    // appended bare as a numeric literal.
                    strSql += "values('" + (dsSVWPJ.Rows[i]["STORAGE_POSITION_CODE"] == null ? "" : dsSVWPJ.Rows[i]["STORAGE_POSITION_CODE"].ToString()) + "',";
                    strSql += "'" + (dsSVWPJ.Rows[i]["PART_NO"] == null ? "" : dsSVWPJ.Rows[i]["PART_NO"].ToString()) + "','"; 
                    strSql += (dsSVWPJ.Rows[i]["PART_NAME"] == null ? "" : dsSVWPJ.Rows[i]["PART_NAME"].ToString()) + "',";
                    strSql += "'" + (dsSVWPJ.Rows[i]["SPELL_CODE"] == null ? "" : dsSVWPJ.Rows[i]["SPELL_CODE"].ToString()) + "',"; 
                    strSql += strSalePrice + ")";

                    if (!DbHelperSQL.ExecuteSql(strSql, 1))
                    {
                        MessageBox.Show("查询失败!", "系统提示",
                            MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Sub_MakeProgress(0, "", "");
                        return;
                    }

                    // The progress bar only accepts 0 to 100, so the row index wraps; row 250
                    // shows 50.
                    Sub_MakeProgress(i % 100, "GET", "差异配件查询");
                }

                //查询价格不对配件
                strSql = "select '' as fsel,a.fckdm,b.fckdm_new as fnewcw,a.fpjdm,a.fpjmc,c.PART_NAME as fnewpjmc,a.fpydm, \r\n";
                strSql +="c.SPELL_CODE as fnewpydm,a.fxsj1 as fxsj,c.SALE_PRICE as fnewxsj \r\n";
                // tb_ck_valsanex maps each fckdm to fckdm_new; blank mappings are excluded, and a
                // row is kept only when the position and right-trimmed part code match a staged
                // row and the prices differ.
                strSql += "from tb_sypj a with(nolock) \r\n";
                strSql += "join tb_ck_valsanex b with(nolock) on a.fckdm=b.fckdm and rtrim(ltrim(b.fckdm_new))<>'' \r\n";
                strSql += "join #temp c with(nolock) on b.fckdm_new=c.STORAGE_POSITION_CODE and rtrim(a.fpjdm)=rtrim(c.PART_NO) and a.fxsj1!=c.SALE_PRICE \r\n";

                // The aliases in this select match the DataPropertyName values set in Load, which
                // is what lets the grid show the result.
                DataSet dsTb = DbHelperSQL.Query(strSql, 1);
                if (dsTb == null)
                {
                    MessageBox.Show("查询失败!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Sub_MakeProgress(0, "", "");
                    return;
                }
                if (dsTb.Tables[0].Rows.Count == 0)
                {
                    MessageBox.Show("没有符合要求的记录!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Sub_MakeProgress(0, "", "");
                    return;
                }

                // The result table becomes the shared dtTb, so selection toggles and the sync work
                // on these rows.
                dtTb = dsTb.Tables[0];
                dgvTb.DataSource = dtTb;
                Sub_MakeProgress(0, "", "");
            }
            catch (Exception ex)
            {
                // Any exception clears the grid and logs the details before the generic message.
                dtTb.Clear();
                dgvTb.DataSource = null;
                DBUtility.PubConstant.WriteErrorTextNew("销售价差异配件查询", ex.ToString());
                MessageBox.Show("查询失败!", "系统提示",
                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                Sub_MakeProgress(0, "", "");
            }
            finally
            {
                // Closes the session whether the query succeeded, returned early or threw, which
                // also drops #temp.
                DbHelperSQL.CloseConnect();
            }
        }

        /// <summary>
        /// Compares the two sources in memory instead of through a temp table, appending each
        /// mismatch to dtTb as it is found.
        /// </summary>
        private void btnQuery_Click1(object sender, EventArgs e)
        {
            try
            {
                Sub_MakeProgress(0, "GET", "差异配件查询");
                dtTb.Clear();
                dgvTb.DataSource = dtTb;

                string strCkdm = cmbCkdm.Text.Trim();
                string strWhere = string.Empty;
                if (!string.IsNullOrEmpty(strCkdm))
                {
                    strWhere = PublicClass_BRIVONIA.GetNewCwByCkdm(strCkdm);
                    if (string.IsNullOrEmpty(strWhere))
                    {
                        MessageBox.Show("请先设置[" + strCkdm + "]库对应仓位!", "系统提示",
                            MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Sub_MakeProgress(0, "", "");
                        return;
                    }
                    strWhere = "'" + strWhere + "'";
                }
                else
                {
                    DataSet dsCk = PublicClass_BRIVONIA.GetAllNewCw();
                    if (dsCk != null)
                    {
                        if (dsCk.Tables[0].Rows.Count > 0)
                        {
                            for (int i = 0; i < dsCk.Tables[0].Rows.Count; i++)
                            {
                                strWhere = strWhere + "'" + dsCk.Tables[0].Rows[i]["fckdm_new"].ToString().Trim() + "'";
                                if (i != dsCk.Tables[0].Rows.Count - 1) { strWhere += ","; }
                            }
                        }
                        else
                        {
                            MessageBox.Show("请先设置对应仓位!", "系统提示",
                                MessageBoxButtons.OK, MessageBoxIcon.Information);
                            Sub_MakeProgress(0, "", "");
                            return;
                        }
                    }
                    else
                    {
                        MessageBox.Show("查询失败!", "系统提示",
                            MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Sub_MakeProgress(0, "", "");
                        return;
                    }
                }

                string strPjdm = txtPjdm.Text.TrimEnd();
                string strPjmc = txtPjmc.Text.Trim();
                string strPydm = txtPydm.Text.Trim();

                DataTable dsPJ = new DataTable();
                DataTable dsSVWPJ = new DataTable();

                Sub_MakeProgress(10, "GET", "差异配件查询");
                // This fetch filters by the combo text directly, while the remote fetch below uses
                // the quoted position list.
                dsPJ = PublicClass_BRIVONIA.GetPj_BRIVONIA(cmbCkdm.Text.Trim(), strPjdm, strPjmc, strPydm);

                if (dsPJ == null)
                {
                    MessageBox.Show("查询失败!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Sub_MakeProgress(0, "", "");
                    return;
                }
                if (dsPJ.Rows.Count == 0)
                {
                    MessageBox.Show("没有符合要求的记录!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Sub_MakeProgress(0, "", "");
                    return;
                }

                Sub_MakeProgress(20, "GET", "差异配件查询");
                dsSVWPJ = PublicClass_VALSANEX.GetPj_VALSANEX(strWhere, strPjdm, strPjmc, strPydm);

                if (dsSVWPJ == null)
                {
                    MessageBox.Show("查询失败!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Sub_MakeProgress(0, "", "");
                    return;
                }
                if (dsSVWPJ.Rows.Count == 0)
                {
                    MessageBox.Show("没有符合要求的记录!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Sub_MakeProgress(0, "", "");
                    return;
                }

                string s_fckdm = string.Empty;
                string s_fckdm_new = string.Empty;
                string s_fpjdm = string.Empty;
                string s_fxsj = string.Empty;
                string s_Rfckdm = string.Empty;
                string s_Rfpjdm = string.Empty;
                string s_Rfxsj = string.Empty;

                // Every local row is compared with every remote row, so 200 local and 500 remote
                // rows take 100000 comparisons; prices are compared as trimmed text, so "12.5" and
                // "12.50" count as different.
                for (int i = 0; i < dsPJ.Rows.Count; i++)
                {
                    for (int j = 0; j < dsSVWPJ.Rows.Count; j++)
                    {
                        s_fckdm = dsPJ.Rows[i]["fckdm"].ToString().Trim();
                        s_fckdm_new = dsPJ.Rows[i]["fckdm_new"].ToString().Trim();
                        s_fpjdm = dsPJ.Rows[i]["fpjdm"].ToString().TrimEnd();
                        s_fxsj = dsPJ.Rows[i]["fxsj1"].ToString().Trim();

                        s_Rfckdm = dsSVWPJ.Rows[j]["STORAGE_POSITION_CODE"].ToString().Trim();
                        s_Rfpjdm = dsSVWPJ.Rows[j]["PART_NO"].ToString().TrimEnd();
                        s_Rfxsj = dsSVWPJ.Rows[j]["SALE_PRICE"].ToString().Trim();

                        //相同库位,相同配件代码,不同销售价
                        if (s_fckdm_new == s_Rfckdm && s_fpjdm == s_Rfpjdm && s_fxsj != s_Rfxsj)
                        {
                            DataRow dr = dtTb.NewRow();
                            dr["fsel"] = "";
                            dr["fckdm"] = s_fckdm;
                            dr["fnewcw"] = s_fckdm_new;
                            dr["fpjdm"] = s_fpjdm;
                            dr["fpjmc"] = dsPJ.Rows[i]["fpjmc"].ToString().Trim();
                            dr["fnewpjmc"] = dsSVWPJ.Rows[j]["PART_NAME"].ToString().Trim();
                            dr["fpydm"] = dsPJ.Rows[i]["fpydm"].ToString().Trim();
                            dr["fnewpydm"] = dsSVWPJ.Rows[j]["SPELL_CODE"].ToString().Trim();
                            dr["fxsj"] = s_fxsj;
                            dr["fnewxsj"] = s_Rfxsj;
                            dtTb.Rows.Add(dr);
                            dgvTb.Refresh();
                        }

                        // The inner index wraps for the 0 to 100 progress range and restarts with
                        // each outer row.
                        Sub_MakeProgress(j % 100, "GET", "查询");
                    }
                }

                Sub_MakeProgress(100, "GET", "差异配件查询");

                // No matches clears and unbinds the grid so an empty table is not shown.
                if (dtTb.Rows.Count == 0)
                {
                    MessageBox.Show("没有销售价差异配件!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    dtTb.Clear();
                    dgvTb.DataSource = null;
                    Sub_MakeProgress(0, "", "");
                    return;
                }
                
                dgvTb.DataSource = dtTb;
                Sub_MakeProgress(0, "", "");
            }
            catch (Exception ex)
            {
                dtTb.Clear();
                dgvTb.DataSource = null;
                DBUtility.PubConstant.WriteErrorTextNew("销售价差异配件查询", ex.ToString());
                MessageBox.Show("查询失败!", "系统提示",
                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                Sub_MakeProgress(0, "", "");
            }
        }

        //价格转换为数值文本
        private static bool TryGetPrice(object value, out string price)
        {
            // Convert.ToString gives an empty string for null or DBNull, which fails to parse, so
            // those return false. NumberStyles.Float accepts a sign, decimal point and exponent
            // but no group separators: "12.50" gives "12.50", while "1,200" fails. Invariant
            // culture keeps the decimal point a dot for SQL.
            decimal d;
            if (decimal.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture).Trim(),
                NumberStyles.Float, CultureInfo.InvariantCulture, out d))
            {
                price = d.ToString(CultureInfo.InvariantCulture);
                return true;
            }
            price = string.Empty;
            return false;
        }

        //显示进度条
        public void Sub_MakeProgress(int Number, string Caption, string title)
        {
            // Only the "GET" caption sets a message; any other caption, including "", blanks the
            // label, which callers use with 0 to reset.
            string strExplain = "";
            switch (Caption)
            {
                case "GET":
                    if (title == "") { strExplain = "系统正在进行查询，请稍候……  "; break; }
                    strExplain = "系统正在进行[" + title.ToString().Trim() + "],请稍候……  "; break;
            }

            // The bar keeps its default range of 0 to 100, so a value outside it throws; callers
            // pass 0, 100 or an index modulo 100.
            this.prgbar.Value = Number;
            this.lblProgress.Text = strExplain;
            // The work runs on the UI thread, so a forced repaint is the only way the bar and
            // label update mid-loop.
            this.Refresh();
        }

        //选择
        private void dgvTb_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Header clicks arrive with row index -1 and are ignored.
            if (dgvTb.Rows.Count == 0 || e.RowIndex < 0) { return; }
            if (dgvTb.CurrentCell.ColumnIndex != 0)
            {
                return;
            }
            else
            {
                // Clicking the selection column toggles between an empty mark and "√", the exact
                // text btnSync_Click looks for.
                if (dgvTb.Rows[e.RowIndex].Cells[0].Value.ToString().Trim().Length == 0)
                {
                    // The fsel column and cell are unlocked only for this write and relocked at
                    // once, because assigning a value to a ReadOnly DataColumn throws and users
                    // must not type into the cell.
                    dtTb.Columns["fsel"].ReadOnly = false;
                    dgvTb.CurrentRow.Cells["colSel"].ReadOnly = false;
                    dgvTb.Rows[e.RowIndex].Cells[0].Value = "√";
                    dgvTb.CurrentRow.Cells["colSel"].ReadOnly = true;
                    dtTb.Columns["fsel"].ReadOnly = true;
                }
                else
                {
                    dtTb.Columns["fsel"].ReadOnly = false;
                    dgvTb.CurrentRow.Cells["colSel"].ReadOnly = false;
                    dgvTb.Rows[e.RowIndex].Cells[0].Value = "";
                    dgvTb.CurrentRow.Cells["colSel"].ReadOnly = true;
                    dtTb.Columns["fsel"].ReadOnly = true;
                }
                dgvTb.Refresh();
            }
        }

        //同步配件销售价
        private void btnSync_Click(object sender, EventArgs e)
        {
            try
            {
                // Nothing to sync until a query has filled the grid.
                if (dgvTb.Rows.Count == 0)
                {
                    MessageBox.Show("请先查询差异配件!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }

                // At least one row must carry "√" before the confirmation is shown.
                bool bl = false;
                for (int i = 0; i < dgvTb.Rows.Count; i++)
                {
                    if (dgvTb.Rows[i].Cells["colSel"].Value.ToString().Trim() == "√")
                    {
                        bl = true;
                    }
                }
                if (!bl)
                {
                    MessageBox.Show("请先选择需要同步的配件!", "系统提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
                if (MessageBox.Show("确认同步以下配件销售价?", "系统提示",
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                {
                    return;
                }

                string strSql = string.Empty;
                string strCkdm = string.Empty;
                string strPjdm = string.Empty;

                Sub_MakeProgress(0, "GET", "同步数据");
                // All updates and history inserts for this run share one transaction, committed by
                // subEndTransaction after the loop.
                DbHelperSQL.OpenConnect();
                DbHelperSQL.subBeginTransaction();

                // Every history row of this run is stamped with this batch number; an empty result
                // stops before any update.
                string strTbth = PublicClass.F_CreatMaxDjh("同步批号");
                if (strTbth == "")
                {
                    Sub_MakeProgress(0, "", "");
                    return;
                }
                for (int i = 0; i < dgvTb.Rows.Count; i++)
                {
                    // Unmarked rows are skipped but still advance the progress bar.
                    if (dgvTb.Rows[i].Cells["colSel"].Value.ToString() == "√")
                    {
                        strCkdm = dgvTb.Rows[i].Cells["colCkdm"].Value.ToString().Trim();
                        strPjdm = dgvTb.Rows[i].Cells["colPjdm"].Value.ToString().TrimEnd();

                        string strNewXsj;
                        string strDqXsj;
                        // Both prices must parse; the new one goes into the update and both go
                        // into the history row as bare numeric literals.
                        if (!TryGetPrice(dgvTb.Rows[i].Cells["colNewXsj"].Value, out strNewXsj) ||
                            !TryGetPrice(dgvTb.Rows[i].Cells["colDqXsj"].Value, out strDqXsj))
                        {
                            MessageBox.Show("同步失败!", "提示提示", 
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                            Sub_MakeProgress(0, "", "");
                            return;
                        }

                        //修改销售价
                        strSql = "update tb_sypj SET fxsj1 = " + strNewXsj + " \r\n";
                        // fpjdm is compared right-trimmed against the code that was only
                        // TrimEnd'ed above, the same matching rule the query used.
                        strSql += "where fckdm='" + StringHelper.ChkSQL(strCkdm) + "' \r\n";
                        strSql += "and rtrim(fpjdm)='" + StringHelper.ChkSQL(strPjdm) + "' \r\n";
                        if (DbHelperSQL.ExcuteSQL(strSql.ToString()) == -1)
                        {
                            MessageBox.Show("同步失败!", "提示提示", 
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                            Sub_MakeProgress(0, "", "");
                            return;
                        }

                        //插入同步记录表
                        strSql = "insert into tb_sypj_jgtbls(flsh,fckdm,fckdm_new,fpjdm,fpjmc,fpjmc_new,fpydm,fpydm_new,fxsj,fxsj_new,fczsj,fczr)";
                        // Stores the batch number, old and new position, part codes, names and
                        // pinyin codes, both prices, the server time and strCzr, so each change
                        // can be traced.
                        strSql += "values('" + StringHelper.ChkSQL(strTbth) + "','";
                        strSql += StringHelper.ChkSQL(strCkdm) + "','";
                        strSql += StringHelper.ChkSQL(dgvTb.Rows[i].Cells["colNewCw"].Value.ToString().Trim()) + "',";
                        strSql += "'" + StringHelper.ChkSQL(dgvTb.Rows[i].Cells["colPjdm"].Value.ToString().Trim()) + "','";
                        strSql += StringHelper.ChkSQL(dgvTb.Rows[i].Cells["colPjmc"].Value.ToString().Trim()) + "',";
                        strSql += "'" + StringHelper.ChkSQL(dgvTb.Rows[i].Cells["colNewPjmc"].Value.ToString().Trim()) + "',";
                        strSql += "'" + StringHelper.ChkSQL(dgvTb.Rows[i].Cells["colPydm"].Value.ToString().Trim()) + "','";
                        strSql += StringHelper.ChkSQL(dgvTb.Rows[i].Cells["colNewPydm"].Value.ToString().Trim()) + "',";
                        // Old and new prices are unquoted, which is why TryGetPrice must have
                        // produced plain invariant decimal text.
                        strSql += strDqXsj + ",";
                        strSql += strNewXsj + ",";
                        strSql += "getdate(),'" + StringHelper.ChkSQL(strCzr) + "') \r\n";

                        if (DbHelperSQL.ExcuteSQL(strSql.ToString()) == -1)
                        {
                            MessageBox.Show("同步失败!", "提示提示", 
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                            Sub_MakeProgress(0, "", "");
                            return;
                        }
                    }

                    // Wraps the row index into the bar's 0 to 100 range, as in the query.
                    Sub_MakeProgress(i % 100, "GET", "同步数据");
                } 

                Sub_MakeProgress(100, "GET", "同步数据");
                // Reached only after every marked row has been updated and logged.
                DbHelperSQL.subEndTransaction();

                MessageBox.Show("同步成功!", "提示提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                // The grid is cleared after success so the same differences cannot be synced twice
                // without a new query.
                dtTb.Clear();
                dgvTb.DataSource = null;
                Sub_MakeProgress(0, "", "");
                return;
            }
            catch (Exception ex)
            {
                // Any exception is logged with its details and reported with the same generic
                // failure message.
                DBUtility.PubConstant.WriteErrorTextNew("同步销售价差异配件", ex.ToString());
                MessageBox.Show("同步失败!", "提示提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                Sub_MakeProgress(0, "", "");
                return;
            }
            finally
            {
                // The connection is closed on every exit path, including the early returns inside
                // the loop.
                DbHelperSQL.CloseConnect();
            }
        }

        //全选
        private void cbAll_CheckedChanged(object sender, EventArgs e)
        {
            // Marks or clears every row in one pass using the same unlock, write and relock steps
            // as a single-row click; an empty grid does nothing.
            if (cbAll.Checked)
            {
                if (dgvTb.Rows.Count == 0) { return; }
                for (int i = 0; i <= dgvTb.Rows.Count - 1; i++)
                {
                    dtTb.Columns["fsel"].ReadOnly = false;
                    dgvTb.Rows[i].Cells[0].ReadOnly = false;
                    dgvTb.Rows[i].Cells[0].Value = "√";
                    dgvTb.Rows[i].Cells[0].ReadOnly = true;
                    dtTb.Columns["fsel"].ReadOnly = true;
                }
            }
            else
            {
                if (dgvTb.Rows.Count == 0) { return; }
                for (int i = 0; i <= dgvTb.Rows.Count - 1; i++)
                {
                    dtTb.Columns["fsel"].ReadOnly = false;
                    dgvTb.Rows[i].Cells[0].ReadOnly = false;
                    dgvTb.Rows[i].Cells[0].Value = "";
                    dgvTb.Rows[i].Cells[0].ReadOnly = true;
                    dtTb.Columns["fsel"].ReadOnly = true;
                }
            }
            dgvTb.Refresh();
        }

        #region 窗体代码
        private void btnHistoryQuery_Click(object sender, EventArgs e)
        {
            // Shown modally and disposed afterwards, since ShowDialog does not dispose the form on
            // close.
            frmQuery_Tbls frm = new frmQuery_Tbls();
            frm.ShowDialog();
            frm.Dispose();
        }
        #endregion
   
    }
}
