/*
 * Opens the host program's dialogs and copies rows read through PublicClass_VALSANEX into local
 * tables. Get_Xlgw, Get_Ckmx and Get_Xspj each run both connection checks first and write nothing
 * if either fails. Each then builds one SQL text that deletes the rows already stored under the
 * given number and inserts the fresh source rows, and sends it in a single ExecuteSql call.
 * Numeric source fields pass through ToSqlNumber, so each becomes an invariant-culture literal or
 * NULL. GetPjXsj is the one entry point that sets no server settings of its own.
 */
using System;
using System.Data;
using System.Globalization;
using DBUtility;
using System.Windows.Forms;
using SuperDrive.Common;

namespace SIPS
{
    /// <summary>
    /// Entry points for the host program. Each public method first copies the four server settings
    /// into static fields on PublicClass_BRIVONIA, so the most recent call decides which server every
    /// later step and form uses.
    /// </summary>
    public class ClassHelper
    {
        #region [配件需求计划]
        /// <summary>
        /// ShowDialog blocks until the user closes the form, and a modal form is not disposed on
        /// close, so Dispose frees it afterwards. strCzr is handed to the form before it opens.
        /// </summary>
        public void ShowPjXsjTb(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase, string strCzr)
        {
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            frmPjXsjTb vfrmMain = new frmPjXsjTb();
            vfrmMain.strCzr = strCzr;
            vfrmMain.ShowDialog();
            vfrmMain.Dispose();
        }
        /// <summary>
        /// 获得配件需求计划
        /// </summary>
        /// <param name="strCwdm"></param>
        /// <param name="strPjdm"></param>
        /// <returns></returns>
        public string GetPjXsj(string strCwdm, string strPjdm)
        {        
            // A null or empty code returns "" before any connection is tried.
            if (String.IsNullOrEmpty(strCwdm))
            {
                return "";
            }
            if (String.IsNullOrEmpty(strPjdm))
            {
                return "";
            }
            // Application.Exit only asks the message loops to close and then returns, so this
            // method still finishes and hands back "".
            if (!PublicClass_VALSANEX.IsConnection_DB2())
            {
                Application.Exit();
                return "";
            }
            else
            {                    
                //获得配件需求计划
                return (PublicClass_VALSANEX.GetPjXsj_VALSANEX(strCwdm, strPjdm));
            }
        }
        #endregion

        #region [入库单]
        public void ShowRKD(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase, string strCzr)
        {
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            frmValsanex_rkd vfrmMain = new frmValsanex_rkd();
            vfrmMain.strCzr = strCzr;
            vfrmMain.ShowDialog();
            vfrmMain.Dispose();
        }
        #endregion

        #region [发运安排]
        /// <summary>
        /// Unlike ShowRKD, this form gets no strCzr.
        /// </summary>
        public void ShowWTS(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase, string strCzr)
        {
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            frmValsanexWts_ZR vfrmMain = new frmValsanexWts_ZR();
            vfrmMain.ShowDialog();
            vfrmMain.Dispose();
        }

        /// <summary>
        /// Replaces the rows in tb_xlgw_valsanex stored under the trimmed strwtsh with the rows
        /// found for the matching RO_NO.
        /// </summary>
        public void Get_Xlgw(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase, string strwtsh)
        {
            DataTable vDt;
            string vSql = string.Empty;
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                return;
            }
            if (!PublicClass_VALSANEX.IsConnection_DB2())
            {
                return;
            }

            // strwtsh must have at least 11 characters, because characters 2 to 10 follow a
            // literal "20" to form RO_NO. For example, "AB123456789" gives RO_NO='20123456789'. A
            // shorter or null value throws here. The delete below uses the whole trimmed strwtsh
            // instead.
            vDt = PublicClass_VALSANEX.GetXlgw("and RO_NO='20" + strwtsh.Substring(2, 9).Replace("'", "''") + "' ").Copy();
            //以下代码需要从解析出数据更新到车外维修同意书
            vSql = "delete from tb_xlgw_valsanex where fwtsh='" + strwtsh.Trim().Replace("'", "''") + "' ";
            // With no source rows only the delete runs, so the rows stored for this number are
            // cleared.
            for (int i = 0; i < vDt.Rows.Count; i++)
            {
                // fgwh keeps its first 8 characters, so "ABCDEFGHIJ" becomes "ABCDEFGH". Single
                // quotes in fxlnr are removed rather than doubled.
                string vgwdm = vDt.Rows[i]["fgwh"].ToString().Trim().Length > 8 ? vDt.Rows[i]["fgwh"].ToString().Trim().Substring(0, 8) : vDt.Rows[i]["fgwh"].ToString().Trim();
                vSql = vSql + "insert into tb_xlgw_valsanex(fwtsh,fgwh,fxlnr,fxlgs,fsp,fpggs)values('" +
                  strwtsh.Trim().Replace("'", "''") + "','" + vgwdm.Replace("'", "''") + "','" +
                  vDt.Rows[i]["fxlnr"].ToString().Trim().Replace("'", "") + "'," + ToSqlNumber(vDt.Rows[i]["fxlgs"]) + ",'" +
                  vDt.Rows[i]["fsp"].ToString().Trim().Replace("'", "''") + "'," + ToSqlNumber(vDt.Rows[i]["fpggs"]) + ")\r\n";
            }
            // The delete and every insert reach the server together in this one call, only after
            // the whole text is built.
            DbHelperSQL.ExecuteSql(vSql.ToString());

        }

        /// <summary>
        /// Same flow as Get_Xlgw, but it writes part rows to tb_ckmx_valsanex and translates each
        /// remote warehouse code through tb_ck_valsanex.
        /// </summary>
        public void Get_Ckmx(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase, string strwtsh)
        {
            DataTable vDt;
            DataTable vckDt;
            string vSql = string.Empty;
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                return;
            }
            if (!PublicClass_VALSANEX.IsConnection_DB2())
            {
                return;
            }
            //获得仓库代码，对应本系统的仓库
            vSql = "select fckdm,fckdm_new from tb_ck_valsanex with(nolock) ";
            DataSet vds = DbHelperSQL.Query(vSql.ToString());
            // The mapping is loaded once and then searched per row, matching the remote code
            // against fckdm_new to find the local fckdm.
            vckDt = vds.Tables[0].Copy();

            // Same RO_NO rule as in Get_Xlgw, so strwtsh needs at least 11 characters.
            vDt = PublicClass_VALSANEX.GetCkmx("and RO_NO='20" + strwtsh.Substring(2, 9).Replace("'", "''") + "' ");
            //以下代码需要从解析出数据更新到出库明细表
            vSql = "delete from tb_ckmx_valsanex where fdjh='" + strwtsh.Trim().Replace("'", "''") + "' \r\n";
            for (int i = 0; i < vDt.Rows.Count; i++)
            {
                string vck;
                // The first matching mapping row wins. An unmapped warehouse still inserts a row,
                // with an empty local code and the remote code kept in fckdm_valsanex.
                DataRow[] drs = vckDt.Select("fckdm_new='" + vDt.Rows[i]["fckdm"].ToString().Trim().Replace("'", "''") + "'");
                if (drs.Length > 0)
                {
                    vck = drs[0]["fckdm"].ToString().Trim();
                }
                else
                {
                    vck = "";
                }
                string vckdm_valsanex = vDt.Rows[i]["fckdm"].ToString().Trim();
                // fcw keeps at most 6 characters. fpjmc first loses every '^' and then keeps at
                // most 20, so "AB^CD" becomes "ABCD". fpjdm is not trimmed, only stripped of
                // single quotes.
                string vcw = vDt.Rows[i]["fcw"].ToString().Trim().Length > 6 ? vDt.Rows[i]["fcw"].ToString().Trim().Substring(0, 6) : vDt.Rows[i]["fcw"].ToString().Trim();
                string vpjmc = vDt.Rows[i]["fpjmc"].ToString().Trim().Replace("^", "").Length > 20 ? vDt.Rows[i]["fpjmc"].ToString().Trim().Replace("^", "").Substring(0, 20) : vDt.Rows[i]["fpjmc"].ToString().Trim().Replace("^", "");
                // flag is written as 0 for every row. fsp and fdqkc come from the source row. Any
                // number that fails to parse, ITEM_ID included, is stored as NULL.
                vSql = vSql + "insert into tb_ckmx_valsanex(fdjh,fckdm,fckdm_valsanex,fpjdm,fpjmc,fcw,fsl,fgj,fgjje,fdj,fje,fsp,fdqkc,flag,ITEM_ID)values('" +
                    strwtsh.Trim().Replace("'", "''") + "','" + vck.Replace("'", "''") + "','" +
                    vckdm_valsanex.Replace("'", "''") + "','" + vDt.Rows[i]["fpjdm"].ToString().Replace("'","") + "','" +
                    vpjmc.Replace("'", "") + "','" + vcw.Replace("'", "''") + "'," + ToSqlNumber(vDt.Rows[i]["fsl"]) + "," +
                    ToSqlNumber(vDt.Rows[i]["fgj"]) + "," + ToSqlNumber(vDt.Rows[i]["fgjje"]) + "," + ToSqlNumber(vDt.Rows[i]["fdj"]) + "," +
                    ToSqlNumber(vDt.Rows[i]["fje"]) + ",'" + vDt.Rows[i]["fsp"].ToString().Trim().Replace("'", "''") + "'," + ToSqlNumber(vDt.Rows[i]["fdqkc"]) + ",0," + ToSqlNumber(vDt.Rows[i]["ITEM_ID"])
                    + ")\r\n";
            }
            DbHelperSQL.ExecuteSql(vSql.ToString());

        }

        /// <summary>
        /// Fills tb_ckmx_valsanex like Get_Ckmx, but selects the source rows by SALES_PART_NO equal
        /// to the trimmed strwtsh, with no length rule. Both methods delete and insert under the
        /// same fdjh, so a call with the same strwtsh replaces what the other one wrote.
        /// </summary>
        public void Get_Xspj(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase, string strwtsh)
        {
            DataTable vDt;
            DataTable vckDt;
            string vSql = string.Empty;
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                return;
            }
            if (!PublicClass_VALSANEX.IsConnection_DB2())
            {
                return;
            }
            //获得仓库代码，对应本系统的仓库
            vSql = "select fckdm,fckdm_new from tb_ck_valsanex with(nolock) ";
            DataSet vds = DbHelperSQL.Query(vSql.ToString());
            vckDt = vds.Tables[0].Copy();

            vDt = PublicClass_VALSANEX.GetXsmx("and SALES_PART_NO='" + strwtsh.Trim().Replace("'", "''") + "' ");
            //以下代码需要从解析出数据更新到出库明细表
            vSql = "delete from tb_ckmx_valsanex where fdjh='" + strwtsh.Trim().Replace("'", "''") + "' \r\n";
            for (int i = 0; i < vDt.Rows.Count; i++)
            {
                string vck;
                // Warehouse translation works as in Get_Ckmx.
                DataRow[] drs = vckDt.Select("fckdm_new='" + vDt.Rows[i]["fckdm"].ToString().Trim().Replace("'", "''") + "'");
                if (drs.Length > 0)
                {
                    vck = drs[0]["fckdm"].ToString().Trim();
                }
                else
                {
                    vck = "";
                }
                string vckdm_valsanex = vDt.Rows[i]["fckdm"].ToString().Trim();
                string vcw = vDt.Rows[i]["fcw"].ToString().Trim().Length > 6 ? vDt.Rows[i]["fcw"].ToString().Trim().Substring(0, 6) : vDt.Rows[i]["fcw"].ToString().Trim();
                string vpjmc = vDt.Rows[i]["fpjmc"].ToString().Trim().Replace("^", "").Length > 20 ? vDt.Rows[i]["fpjmc"].ToString().Trim().Replace("^", "").Substring(0, 20) : vDt.Rows[i]["fpjmc"].ToString().Trim().Replace("^", "");
                // Unlike Get_Ckmx, fsp is written empty and fdqkc and flag as 0 instead of being
                // taken from the source row.
                vSql = vSql + "insert into tb_ckmx_valsanex(fdjh,fckdm,fckdm_valsanex,fpjdm,fpjmc,fcw,fsl,fgj,fgjje,fdj,fje,fsp,fdqkc,flag,ITEM_ID)values('" +
                    strwtsh.Trim().Replace("'", "''") + "','" + vck.Replace("'", "''") + "','" +
                    vckdm_valsanex.Replace("'", "''") + "','" + vDt.Rows[i]["fpjdm"].ToString().Replace("'","") + "','" +
                    vpjmc.Replace("'", "") + "','" + vcw.Replace("'", "''") + "'," + ToSqlNumber(vDt.Rows[i]["fsl"]) + "," +
                    ToSqlNumber(vDt.Rows[i]["fgj"]) + "," + ToSqlNumber(vDt.Rows[i]["fgjje"]) + "," + ToSqlNumber(vDt.Rows[i]["fdj"]) + "," +
                    ToSqlNumber(vDt.Rows[i]["fje"]) + ",'',0,0," + ToSqlNumber(vDt.Rows[i]["ITEM_ID"])
                    + ")\r\n";
            }
            DbHelperSQL.ExecuteSql(vSql.ToString());

        }

        /// <summary>
        /// Null and DBNull convert to "" and so give "NULL". NumberStyles.Float accepts a sign, a
        /// decimal point, an exponent and surrounding spaces, but no thousands separator. So "
        /// -3.20" gives "-3.20", "1,234" gives NULL, and a value beyond decimal's range also gives
        /// NULL. Invariant culture on both sides keeps '.' as the decimal mark whatever the
        /// machine's culture is.
        /// </summary>
        private static string ToSqlNumber(object value)
        {
            decimal number;
            string text = Convert.ToString(value, CultureInfo.InvariantCulture).Trim();
            if (decimal.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out number))
            {
                return number.ToString(CultureInfo.InvariantCulture);
            }
            return "NULL";
        }

        /// <summary>
        /// A failed connection check returns without any message. Only a failing AddWxlx is
        /// reported.
        /// </summary>
        public void Get_XLLX(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase)
        {
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                return;
            }
            if (!PublicClass_VALSANEX.IsConnection_DB2())
            {
                return;
            }
            if (!PublicClass_VALSANEX.AddWxlx())
            {
                MessageBox.Show("获取修理类型失败! ", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// The steps run in the order AddPp, AddCx, AddCllx. A failing step shows its own message
        /// and does not stop the ones after it.
        /// </summary>
        public void Get_CLLX(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase)
        {
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                return;
            }
            if (!PublicClass_VALSANEX.IsConnection_DB2())
            {
                return;
            }
            if (!PublicClass_VALSANEX.AddPp())
            {
                MessageBox.Show("获取品牌失败! ", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            if (!PublicClass_VALSANEX.AddCx())
            {
                MessageBox.Show("获取车系失败! ", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            if (!PublicClass_VALSANEX.AddCllx())
            {
                MessageBox.Show("获取车型失败! ", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }

        }
        /// <summary>
        /// strCzr is set on the form before it is shown. The form is disposed after the modal
        /// dialog closes.
        /// </summary>
        public void Show_Bhgl(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase, string strCzr)
        {
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            frmBhgl vfrmMain = new frmBhgl();
            vfrmMain.strCzr = strCzr;
            vfrmMain.ShowDialog();
            vfrmMain.Dispose();
        }
        public void Show_Bhcx(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase)
        {
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            frmBhcx vfrmMain = new frmBhcx();
            vfrmMain.ShowDialog();
            vfrmMain.Dispose();
        }
        public void Show_Thgl(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase)
        {
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            frmThgl vfrmMain = new frmThgl();
            vfrmMain.ShowDialog();
            vfrmMain.Dispose();
        }
        #endregion


        #region 测试函数

        /// <summary>
        /// Runs a delete and an insert in one transaction on the helper's shared connection. The
        /// 'test' row in the remote tb_cllx is removed, then one row is inserted for each local
        /// tb_cllx row with fcllx 'J0FC0'. So no local match inserts nothing, and two matches
        /// insert two rows.
        /// </summary>
        public void test(string strServerIP, string strServerUserID, string strServerPWD, string strServerDataBase)
        {
            PublicClass_BRIVONIA.strServerIP = strServerIP;
            PublicClass_BRIVONIA.strServerUserID = strServerUserID;
            PublicClass_BRIVONIA.strServerPWD = strServerPWD;
            PublicClass_BRIVONIA.strServerDataBase = strServerDataBase;
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                return;
            }
            else
            {
                try
                {
                    DBUtility.DbHelperSQL.OpenConnect();
                    // subEndTransaction is reached only if both statements succeed. An exception
                    // skips it and goes straight to the finally block.
                    DBUtility.DbHelperSQL.subBeginTransaction();
                    string vSql = "delete [192.168.1.119].BIMP_070011.dbo.tb_cllx where fcllx='test'";

                    DbHelperSQL.subExcuteSQL(vSql);
                    vSql = "insert into [192.168.1.119].BIMP_070011.dbo.tb_cllx(fcmpno,fpp,fcxdl,fcllx) ";
                    vSql = vSql + "select 'SD63870J','东风标致','A94','test' from tb_cllx where fcllx='J0FC0' ";
                    DbHelperSQL.subExcuteSQL(vSql);
                    DBUtility.DbHelperSQL.subEndTransaction();
                }
                finally
                {
                    // Ends an unfinished transaction (rolled back) and closes the connection.
                    DBUtility.DbHelperSQL.CloseConnect();
                }
            }

        }



        #endregion

    }
}
