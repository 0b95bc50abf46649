/*
 * Reads lookup and transaction data from the DMS database over ODBC and copies several lookup
 * lists into tables reached through DbHelperSQL. IsConnection_DB2 loads the encrypted connection
 * string through GetConnectString_DMS, stores it on OdbcHelper and test-opens it, falling back to
 * a registration dialog; the query methods then call OdbcHelper.Query without passing a connection
 * of their own. The Get methods build SELECT text, often append caller-supplied filter text after
 * "where 1=1", and report failure as null, an empty DataSet or an empty string rather than
 * throwing. Each Add method pairs with a Get method: it reads the DMS rows, runs text columns
 * through StringHelper.ChkSQL, checks DbHelperSQL.Exists per row, queues INSERT (and in AddCllx
 * also UPDATE) statements in the shared SQLStringList, then runs the whole list through
 * DbHelperSQL.ExecuteSqlTran. The static builders and list are shared by all these methods, so
 * every Add call assigns fresh instances before use.
 */
using System;
using System.Data;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Collections.Generic;
using DBUtility;
using SuperDrive.Common;

namespace SIPS
{
    /// <summary>
    /// Static helper class with no instance state; everything it keeps between calls lives in the
    /// static fields below.
    /// </summary>
    class PublicClass_VALSANEX
    {
        /// <summary>
        /// Scratch builder used by GetWxlx, GetCx, GetCllx and the four Add methods; methods that
        /// declare a local strSql shadow this field and never touch it.
        /// </summary>
        private static StringBuilder strSql;
        /// <summary>
        /// Column-name list for an INSERT, built with a comma after every name; the last comma is
        /// removed when the statement is assembled.
        /// </summary>
        private static StringBuilder strSql1;
        /// <summary>
        /// Value list parallel to strSql1, appended in the same order so each value lines up with
        /// its column.
        /// </summary>
        private static StringBuilder strSql2;
        /// <summary>
        /// Batch of statements handed to DbHelperSQL.ExecuteSqlTran; each Add method replaces it
        /// with a new list so statements from an earlier run are not executed again.
        /// </summary>
        private static List<string> SQLStringList = new List<string>();

        #region 连接DMS服务器,进行数据库操作

        /// <summary>
        /// 判断连接DMS数据库是否正常
        /// </summary>
        /// <returns></returns>
        public static bool IsConnection_DB2()
        {
            // An empty string here means either no config file, an empty first line, or a read or
            // decrypt error, since GetConnectString_DMS folds all of these into "".
            string connectString = GetConnectString_DMS();
            if (string.IsNullOrEmpty(connectString))
            {
                MessageBox.Show("请注册DMS数据库！","系统提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk );
                frmRegisterDB2 frm = new frmRegisterDB2();
                frm.ShowDialog();
                frm.Dispose();
                // The result comes from the registration dialog's isSuccess field after the dialog
                // has been shown and closed.
                return frm.isSuccess;
            }
            else
            {
                try
                {
                    // Stored on OdbcHelper before the test; the query methods in this class pass
                    // no connection string of their own.
                    OdbcHelper.connectionString = connectString;
                    // Opening and immediately closing is only a reachability test; bad credentials
                    // or an unreachable server both end up in the catch below.
                    OdbcHelper.OpenConnect();
                    OdbcHelper.CloseConnect();
                }
                catch (Exception ex)
                {
                    // A stored string that fails to connect sends the user to the same
                    // registration dialog as a missing one, with the driver's message appended to
                    // the prompt.
                    MessageBox.Show("注册DMS失败,请确认数据库信息是否正确! " + ex.Message.Trim(), "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    frmRegisterDB2 frm = new frmRegisterDB2();
                    frm.ShowDialog();
                    frm.Dispose();
                    return frm.isSuccess;
                }
                // Reached only when both the open and the close succeeded.
                return true;
            }
        }

        /// <summary>
        /// 获取配置表连接字符串
        /// </summary>
        /// <returns></returns>
        public static string GetConnectString_DMS()   
        {
            string connectionString = string.Empty;
            try
            {
                // The config file sits next to the executable; when it is absent connectionString
                // stays empty and the method returns "".
                if (File.Exists(Application.StartupPath + @"\DMSConfig.txt"))
                {
                    StreamReader sr = new StreamReader(Application.StartupPath  + @"\DMSConfig.txt", Encoding.GetEncoding("utf-8"));
                    // Only the first line is read; it is the encrypted connection string passed to
                    // DESEncrypt.Decrypt below.
                    connectionString = sr.ReadLine();
                    sr.Dispose();
                }

                // Decrypt is skipped for an empty first line, so an empty file also yields an
                // empty string.
                if (!string.IsNullOrEmpty(connectionString))
                {
                    connectionString = DESEncrypt.Decrypt(connectionString);
                }
            } 
            catch (Exception ex)
            {
                // A read or decryption error is logged and returned as "", which callers cannot
                // tell apart from having no configuration.
                PubConstant.WriteErrorTextNew("获取DMS连接字符串错误", ex.ToString());
                return "";
            }
            return connectionString;
        }

        /// <summary>
        /// 获取Icream装配车库位信息
        /// </summary>
        /// <returns></returns>
        public static DataSet GetValsanexCw()
        {
            // Created before the try so the catch can return it; after a failed query the caller
            // receives a DataSet with no tables.
            DataSet ds = new DataSet();
            try
            {
                string strSql = string.Empty;
                strSql = "select STORAGE_POSITION_CODE,STORAGE_CODE,STORAGE_POSITION_NAME from TM_STORAGE_POSITION";
                ds = OdbcHelper.Query(strSql, 0);
                return ds;
            }
            catch
            {
                MessageBox.Show("获取库位信息失败!");
                return ds;
            }
        }

        /// <summary>
        /// 获取价格单信息
        /// </summary>
        /// <param name="strCw_VALSANEX">库位</param>
        /// <param name="strPjdm">配件代码</param>
        /// <param name="strPjmc">配件名称</param>
        /// <param name="strPydm">拼音代码</param>
        /// <returns></returns>
        public static DataTable GetPj_VALSANEX(string strCw_VALSANEX, string strPjdm, string strPjmc, string strPydm)
        {
            try
            {
                string strSql = string.Empty;
                strSql = "select STORAGE_POSITION_CODE,PART_NO,PART_NAME,SPELL_CODE,SALE_PRICE  \r\n";
                strSql += "from TM_PART_STOCK \r\n";
                // 1=1 lets each optional filter below begin with "and" whichever of them are
                // present; with all four arguments empty every row of TM_PART_STOCK is returned.
                strSql += "where 1=1 \r\n";
                if (!string.IsNullOrEmpty(strCw_VALSANEX))
                {
                    // The position list is inserted exactly as given, so the caller must pass it
                    // already quoted and comma separated, for example 'A01','A02'.
                    strSql += "and STORAGE_POSITION_CODE in (" + strCw_VALSANEX + ") \r\n";
                }

                if (!string.IsNullOrEmpty(strPjdm))
                {
                    // Single quotes are doubled so the value stays inside the literal: O'Ring
                    // becomes O''Ring, giving like '%O''Ring%', a substring match on the part
                    // number.
                    strSql += "and PART_NO like '%" + strPjdm.Replace("'", "''") + "%' \r\n";
                }

                if (!string.IsNullOrEmpty(strPjmc))
                {
                    strSql += "and PART_NAME like '%" + strPjmc.Replace("'", "''") + "%' \r\n";
                }

                if (!string.IsNullOrEmpty(strPydm))
                {
                    strSql += "and SPELL_CODE like '%" + strPydm.Replace("'", "''") + "%' \r\n";
                }

                DataSet ds = new DataSet();
                ds = OdbcHelper.Query(strSql, 0);
                // Only the first table is returned; any failure while building or running the
                // query is caught below and turned into null.
                return ds.Tables[0];
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// 获取配件售价信息
        /// </summary>
        /// <param name="strCwdm">库位代码</param>
        /// <param name="strPjdm">配件代码</param>
        /// <returns></returns>
        public static string GetPjXsj_VALSANEX(string strCwdm,string strPjdm)
        {
            try
            {
                string strSql = string.Empty;
                strSql = "select SALE_PRICE from TM_PART_STOCK \r\n";
                // Null arguments become empty strings before quoting, so they match only rows
                // whose column equals '' instead of throwing.
                strSql += "where STORAGE_POSITION_CODE='" + (strCwdm ?? "").Replace("'", "''") + "' and  PART_NO='" + (strPjdm ?? "").Replace("'", "''") + "'";

                DataSet ds = new DataSet();
                ds = OdbcHelper.Query(strSql, 0);
                // An empty string is the single "not found" result: no DataSet, no matching row,
                // or an error all return it.
                if (ds == null)
                {
                    return "";
                }
                else if (ds.Tables[0].Rows.Count == 0)
                {
                    return "";
                } 
                else
                {
                    // With several matching rows only the first row's price is used; the value is
                    // converted to text and trimmed, and a database null becomes "".
                    return ds.Tables[0].Rows[0]["SALE_PRICE"].ToString().Trim();
                }
            }
            catch (Exception ex)
            {
                PubConstant.WriteErrorTextNew("获取配件销售价信息", ex.ToString());
                return "";
            }
        }

        /// <summary>
        /// 获取入库单信息(DMS)
        /// </summary>
        /// <param name="strWhere"></param>
        /// <returns></returns>
        public static DataSet GetRKD_VALSANEX(string strWhere)
        {
            try
            {
                string strSql = string.Empty;
                // DISTINCT is needed because the join to TT_PART_BUY_ITEM yields one row per item
                // line; collapsing them leaves one row per receipt header. Rows whose is_finished
                // equals the listed code get the first label, all others, nulls included, the
                // second; fexistflag is the constant 'F' on every row.
                strSql = "SELECT distinct a.stock_in_no as frkdjh,a.provider_code as fkhh,a.provider_name as fgysmc,a.tax as fsl,case when a.is_finished='12781001' then '已入库' else '未并库' end frkbz,\r\n";
                strSql += "a.before_tax_amount as fjehj_bhs,a.total_amount as fjehj_hs,a.finished_date as frkrq,'F' as fexistflag \r\n";
                strSql += "FROM TT_PART_BUY a \r\n";
                strSql += "join TT_PART_BUY_ITEM b on a.stock_in_no=b.stock_in_no \r\n";
                // strWhere is appended right after "where 1=1 ", so it must begin with "and", for
                // example "and a.stock_in_no='R001'"; it is raw SQL and is not escaped here.
                strSql += "where 1=1 ";
                // A null strWhere also passes this test, but appending null to a string adds
                // nothing, so it behaves like an empty filter.
                if (strWhere != "") 
                {
                    strSql += strWhere;
                }
                DataSet ds = OdbcHelper.Query(strSql, 0);
                return ds;
            }
            catch (Exception ex)
            {
                // On error the caller gets null, not an empty DataSet.
                PubConstant.WriteErrorTextNew("获取入库单(VALSANEX)失败", ex.ToString());
                return null;
            }
        }

        /// <summary>
        /// 获取入库单明细信息(DMS)
        /// </summary>
        /// <param name="strWhere"></param>
        /// <returns></returns>
        public static DataSet GetRKD_MX_VALSANEX(string strWhere)
        {
            try
            {
                string strSql = string.Empty;
                // One row per receipt item line, without DISTINCT; the CASE turns a missing
                // warehouse code into an empty string.
                strSql = " select a.stock_in_no as frkdjh,case when c.storage_code is null then '' else  c.storage_code  end  as fckdm,b.storage_position_code as fcw,b.part_no as fpjdm,b.part_name as fpjmc, \r\n";
                strSql += "in_quantity as frksl,b.in_price as fdj_bhs,b.in_amount as fje_bhs,b.in_price_taxed as fdj_hs,in_amount_taxed as fje_hs,b.unit_code as fjldw,b.REAL_STORAGE_POSITION as fkw,b.BILL_NO as fdzfph \r\n";
                strSql += "from TT_PART_BUY a  \r\n";
                strSql += "join TT_PART_BUY_ITEM b on a.stock_in_no=b.stock_in_no \r\n";
                // The left join keeps item lines whose position code has no TM_STORAGE_POSITION
                // row; for those, fckdm is empty through the CASE above.
                strSql += "left join TM_STORAGE_POSITION c on b.storage_position_code=c.storage_position_code \r\n";
                strSql += "where 1=1 ";
                if (strWhere != "")
                {
                    strSql += strWhere;
                }
                DataSet ds = OdbcHelper.Query(strSql,0);
                return ds;
            }
            catch (Exception ex)
            {
                PubConstant.WriteErrorTextNew("获取入库单明细(VALSANEX)失败", ex.ToString());
                return null;
            }
        }

        /// <summary>
        /// 获取维修回厂单信息
        /// </summary>
        /// <param name="strwhere"></param>
        /// <returns></returns>
        public static DataTable GetWts(string strwhere)
        {
            try
            {
                StringBuilder strSql=new StringBuilder ();
                strSql.Append("SELECT a.RO_NO as fwtsh,a.RO_REPAIR_TYPE_NAME as fxllx,c.EMPLOYEE_NAME as fywjd,a.RO_CREATE_DATE as fxlrq,a.END_TIME_SUPPOSED as fjcrq,a.OWNER_NO as fkhh,a.OWNER_NAME as fkhmc,\r\n");
                strSql.Append("a.VIN as fdph,a.ENGINE_NO as ffdjh,a.MODEL_CODE as fcllx,a.LICENSE as fpzh,a.TOTAL_MILEAGE as fgls,a.DELIVERER,\r\n");
                strSql.Append("a.DELIVERER_PHONE,a.DELIVERER_MOBILE,b.STATUS_DESC as COMPLETE_TAG,f.CONTACTOR_NAME as flxr,f.mobile as flxdh,\r\n");
                strSql.Append("a.COMPLETE_TIME as fjgrq,a.LABOUR_PRICE as fxlgsdj,a.LABOUR_AMOUNT as fgsf,a.REPAIR_PART_AMOUNT as fwxflje,a.SALES_PART_AMOUNT as fxse,a.REPAIR_AMOUNT as fzje,a.MEMBER_NO,a.RO_TROUBLE_DESC as fgzms, \r\n");            
                strSql.Append("a.CHECK_RESULT as fjcjg,a.PRE_JUDGE as fsxzz,a.CHECK_CODE as fsbcode,d.STATUS_DESC as fsbcodepz,e.STATUS_DESC as fwtszt,g.DESCI as fcxmc ,f.OWNER_SPELL as fpydm,f.CONTACTOR_ADDRESS as flxdz,\r\n");
                // Rows whose BUSINESS_KIND equals the listed code get the first label in both
                // fclyt and fclxz; every other value, null included, gets the second.
                strSql.Append("h.SALES_DATE as flzrq,h.LICENSE_DATE as fgcrq,h.FOUND_DATE as fjlrq,case when h.BUSINESS_KIND='22011003' then '家庭用车' else '公务用车' end as fclyt,\r\n");
                strSql.Append("case when h.BUSINESS_KIND='22011003' then '私家车' else '公务车' end as fclxz,a.LABOUR_PRICE as fxlgsdj,'F' as fexistflag \r\n");
                strSql.Append(" FROM TT_REPAIR_ORDER a \r\n");
                // Inner joins: a repair order without a matching owner or vehicle row is left out
                // of the result entirely.
                strSql.Append(" join TM_OWNER f on a.OWNER_NO=f.OWNER_NO \r\n");
                strSql.Append(" join TM_VEHICLE  h on a.VIN=h.VIN \r\n");
                // TM_SYSTEM_STATUS is joined three times under aliases b, d and e, once each for
                // COMPLETE_TAG, VOUCHER_TYPE and RO_STATUS; these and the employee and model joins
                // are left joins, so a missing lookup gives nulls instead of dropping the order.
                strSql.Append("left join TM_SYSTEM_STATUS b on b.STATUS_CODE=a.COMPLETE_TAG  \r\n");
                strSql.Append("left join TM_EMPLOYEE c on c.EMPLOYEE_NO=a.SERVICE_ADVISOR  \r\n");
                strSql.Append("left join TM_SYSTEM_STATUS d on d.STATUS_CODE=a.VOUCHER_TYPE  \r\n");
                strSql.Append("left join TM_SYSTEM_STATUS e on e.STATUS_CODE=a.RO_STATUS  \r\n");
                strSql.Append("left join CM503 g on g.MODEL=a.MODEL_CODE  \r\n");
                // Orders with any MAKE_UNABLE_REASON are always excluded; strwhere follows on a
                // new line as raw SQL, so it should start with "and".
                strSql.Append("where 1=1 and a.MAKE_UNABLE_REASON is null \r\n" + strwhere);
                
                DataSet ds=OdbcHelper.Query(strSql.ToString(),0);
                // Any failure, including a failed query, is caught below and returns null.
                return ds.Tables[0];
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// 获取维修工时信息
        /// </summary>
        /// <param name="strwhere"></param>
        /// <returns></returns>
        public static DataTable GetXlgw(string strwhere)
        {
            try
            {
                StringBuilder strSql = new StringBuilder();
                // One row per labour line of a repair order; a filter such as "and ro_no='RO001'"
                // appended after "where 1=1" limits it to one order.
                strSql.Append("select  ro_no as fwtsh,CHARGE_PARTITION_CODE  as fsp,labour_price as fxlgsdj ,labour_code as fgwh,labour_name as fxlnr, ASSIGN_LABOUR_HOUR as fpggs,STD_LABOUR_HOUR as fxlgs,LABOUR_AMOUNT as fgsf \r\n");
                strSql.Append(" from TT_RO_LABOUR \r\n");
                strSql.Append("where 1=1 \r\n" + strwhere);
                DataSet ds = OdbcHelper.Query(strSql.ToString(), 0);
                return ds.Tables[0];
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// 获取领料明细信息
        /// </summary>
        /// <param name="strwhere"></param>
        /// <returns></returns>
        public static DataTable GetCkmx(string strwhere)
        {
            try
            {
                StringBuilder strSql = new StringBuilder();
                // One row per part issued to a repair order, carrying both cost and sales price
                // and amount plus current stock.
                strSql.Append("select ro_no as fwtsh,STORAGE_POSITION_CODE as fckdm,part_no as fpjdm,part_name as fpjmc,CHARGE_PARTITION_CODE  as fsp,PART_QUANTITY as fsl, \r\n");
                strSql.Append("PART_COST_PRICE as fgj,PART_COST_AMOUNT as fgjje,PART_SALES_PRICE as fdj,PART_SALES_AMOUNT as fje,REAL_STORAGE_POSITION as fcw,stock_quantity as fdqkc,ITEM_ID \r\n");
                strSql.Append(" from TT_RO_REPAIR_PART \r\n");
                // strwhere is raw SQL appended after "where 1=1", so it must start with "and".
                strSql.Append("where 1=1 \r\n" + strwhere);
                DataSet ds = OdbcHelper.Query(strSql.ToString(), 0);
                return ds.Tables[0];
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// 获取维修类型信息
        /// </summary>
        /// <returns></returns>
        public static DataTable GetWxlx()
        {
            try
            {
                // Uses the shared static builder; AddWxlx calls this method before building its
                // own statements, so the reuse does not collide within that call.
                strSql = new StringBuilder();
                strSql.Append("select REPAIR_TYPE_CODE,REPAIR_TYPE_NAME,R_TYPE_GROUP_CODE from TM_REPAIR_TYPE");
                DataSet ds = OdbcHelper.Query(strSql.ToString(), 0);
                return ds.Tables[0];
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// 维修类型信息整合
        /// </summary>
        /// <returns></returns>
        public static bool AddWxlx()
        {
            // A null table means the DMS read failed; nothing is written and false is returned.
            DataTable dt = GetWxlx();

            if (dt == null)
            {
                return false;
            }

            foreach (DataRow dr in dt.Rows)
            {
                for (int i = 0; i < dr.ItemArray.Length; i++)
                {
                    // Only columns typed string or object pass through StringHelper.ChkSQL; the
                    // table is changed in place, so the loop below reads the processed values.
                    if (dt.Columns[i].DataType == System.Type.GetType("System.String") || dt.Columns[i].DataType == System.Type.GetType("System.Object"))
                    {
                        dr[i] = StringHelper.ChkSQL(dr[i].ToString());
                    }
                }
            }
            try
            {
                // A new list per call keeps statements queued by an earlier sync from being run
                // again.
                SQLStringList = new List<string>();

                string fxllx = string.Empty;
                for (int a = 0; a < dt.Rows.Count; a++)
                {
                    //写入维修类型到CRM服务器
                    fxllx = dt.Rows[a]["REPAIR_TYPE_NAME"] == null ? "" : dt.Rows[a]["REPAIR_TYPE_NAME"].ToString();
                    // A database null comes back as DBNull, whose ToString is empty, so such rows
                    // are skipped by this check rather than by the null test above.
                    if (!string.IsNullOrEmpty(fxllx))
                    {
                        strSql = new StringBuilder();
                        // Existence is checked row by row against tb_xllx as it stands before the
                        // batch runs, so two source rows with the same name both pass and both
                        // queue an insert.
                        strSql.Append("select count(1) from tb_xllx with(nolock) where fxllx='" + fxllx + "'");
                        if (!DbHelperSQL.Exists(strSql.ToString()))
                        {
                            strSql = new StringBuilder();
                            strSql1 = new StringBuilder();
                            strSql2 = new StringBuilder();
                            strSql1.Append("fxllx,");
                            strSql1.Append("fjsdm,");
                            strSql2.Append("'" + fxllx + "',");
                            // New rows always get the fixed value 'ybxl' in fjsdm.
                            strSql2.Append("'ybxl',");

                            strSql.Append("insert into tb_xllx(");
                            // Remove drops the trailing comma: "fxllx,fjsdm," becomes
                            // "fxllx,fjsdm", giving insert into tb_xllx(fxllx,fjsdm) values
                            // ('name','ybxl').
                            strSql.Append(strSql1.ToString().Remove(strSql1.Length - 1));
                            strSql.Append(")");
                            strSql.Append(" values (");
                            strSql.Append(strSql2.ToString().Remove(strSql2.Length - 1));
                            strSql.Append(")");

                            // Statements are only queued here; nothing is written until
                            // ExecuteSqlTran runs the whole list.
                            SQLStringList.Add(strSql.ToString());
                        }
                    }
                }

                // -1 from ExecuteSqlTran is taken as failure; any other return value counts as
                // success.
                if (DbHelperSQL.ExecuteSqlTran("插入维修类型数据", SQLStringList) == -1)
                {

                    return false;
                }
                else
                {
                    return true;
                }
            }
            catch (Exception ex)
            {
                // Exceptions from Exists or from the batch are logged and reported as false.
                PubConstant.WriteErrorTextNew("插入维修类型数据  --AddWxlx", ex.ToString());
                return false;
            }
        }

        /// <summary>
        /// 获取品牌信息
        /// </summary>
        /// <returns></returns>
        public static DataTable GetPp()
        {
            try
            {
                // Plain list of brand code and name; any failure returns null, which AddPp treats
                // as nothing to sync.
                string strSql = "select BRAND_CODE,BRAND_NAME from TM_BRAND";
                DataSet ds = OdbcHelper.Query(strSql, 0);
                return ds.Tables[0];
            }
            catch
            {
                return null;
            }
        }   

        /// <summary>
        /// 品牌信息整合
        /// </summary>
        /// <returns></returns>
        public static bool AddPp()
        {
            DataTable dt = GetPp();

            if (dt == null)
            {
                return false;
            }

            foreach (DataRow dr in dt.Rows)
            {
                for (int i = 0; i < dr.ItemArray.Length; i++)
                {
                    if (dt.Columns[i].DataType == System.Type.GetType("System.String") || dt.Columns[i].DataType == System.Type.GetType("System.Object"))
                    {
                        dr[i] = StringHelper.ChkSQL(dr[i].ToString());
                    }
                }
            }
            try
            {
                SQLStringList = new List<string>();

                string fppdm = string.Empty;
                string fpp = string.Empty;
                for (int a = 0; a < dt.Rows.Count; a++)
                {
                    //写入品牌表到CRM服务器
                    fppdm = dt.Rows[a]["BRAND_CODE"] == null ? "" : dt.Rows[a]["BRAND_CODE"].ToString();
                    fpp = dt.Rows[a]["BRAND_NAME"] == null ? "" : dt.Rows[a]["BRAND_NAME"].ToString();
                    // Rows are matched and inserted by brand name only; a name already in tb_carpp
                    // is left untouched, so nothing is ever updated here.
                    if (!string.IsNullOrEmpty(fpp))
                    {
                        strSql = new StringBuilder();
                        strSql.Append("select count(1) from tb_carpp with(nolock) where fpp='" + fpp + "'");
                        if (!DbHelperSQL.Exists(strSql.ToString()))
                        {
                            strSql = new StringBuilder();
                            strSql1 = new StringBuilder();
                            strSql2 = new StringBuilder();
                            strSql1.Append("fpp,");
                            strSql2.Append("'" + fpp + "',");
                          

                            // Single-column insert, for example insert into tb_carpp(fpp) values
                            // ('name').
                            strSql.Append("insert into tb_carpp(");
                            strSql.Append(strSql1.ToString().Remove(strSql1.Length - 1));
                            strSql.Append(")");
                            strSql.Append(" values (");
                            strSql.Append(strSql2.ToString().Remove(strSql2.Length - 1));
                            strSql.Append(")");

                            SQLStringList.Add(strSql.ToString());
                        }
                    }
                }

                // All queued brand inserts run in one ExecuteSqlTran call; -1 means failure and
                // yields false.
                if (DbHelperSQL.ExecuteSqlTran("插入品牌数据", SQLStringList) == -1)
                {

                    return false;
                }
                else
                {
                    return true;
                }
            }
            catch (Exception ex)
            {
                PubConstant.WriteErrorTextNew("插入品牌数据  --AddPp", ex.ToString());
                return false;
            }
        }

        /// <summary>
        /// 获取车系信息
        /// </summary>
        /// <returns></returns>
        public static DataTable GetCx()
        {
            try
            {
                strSql = new StringBuilder();
                strSql.Append("select a.SERIES_CODE,a.SERIES_NAME,b.BRAND_NAME from TM_SERIES a \r\n");
                // The left join keeps series that have no TM_BRAND row; their BRAND_NAME comes
                // back null.
                strSql.Append("left join TM_BRAND b on a.BRAND_CODE=b.BRAND_CODE \r\n");
                DataSet ds = OdbcHelper.Query(strSql.ToString(), 0);
                return ds.Tables[0];
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// 车系信息整合
        /// </summary>
        /// <returns></returns>
        public static bool AddCx()
        {
            DataTable dt = GetCx();

            if (dt == null)
            {
                return false;
            }

            foreach (DataRow dr in dt.Rows)
            {
                for (int i = 0; i < dr.ItemArray.Length; i++)
                {
                    if (dt.Columns[i].DataType == System.Type.GetType("System.String") || dt.Columns[i].DataType == System.Type.GetType("System.Object"))
                    {
                        dr[i] = StringHelper.ChkSQL(dr[i].ToString());
                    }
                }
            }
            try
            {
                SQLStringList = new List<string>();

                string fpp = string.Empty;
                string fcxdlcode = string.Empty;
                string fcxdl = string.Empty;
                for (int a = 0; a < dt.Rows.Count; a++)
                {
                    //写入车型大类表写到CRM服务器
                    fpp = dt.Rows[a]["BRAND_NAME"] == null ? "" : dt.Rows[a]["BRAND_NAME"].ToString();
                    fcxdlcode = dt.Rows[a]["SERIES_CODE"] == null ? "" : dt.Rows[a]["SERIES_CODE"].ToString();
                    fcxdl = dt.Rows[a]["SERIES_NAME"] == null ? "" : dt.Rows[a]["SERIES_NAME"].ToString();
                    // A row is considered only when it has a series code, but the existence test
                    // and insert below use the series name.
                    if (!string.IsNullOrEmpty(fcxdlcode))
                    {
                        strSql = new StringBuilder();
                        strSql.Append("select count(1) from tb_crmcxdl with(nolock) where fcxdl='" + fcxdl + "'");
                        if (!DbHelperSQL.Exists(strSql.ToString()))
                        {
                            strSql = new StringBuilder();
                            strSql1 = new StringBuilder();
                            strSql2 = new StringBuilder();
                            strSql1.Append("fpp,");
                            // The brand name comes from the left join in GetCx, so a series
                            // without a brand row inserts an empty fpp of ''.
                            strSql2.Append("'" + fpp + "',");
                            strSql1.Append("fcxdl,");
                            strSql2.Append("'" + fcxdl + "',");
    
                            strSql.Append("insert into tb_crmcxdl(");
                            strSql.Append(strSql1.ToString().Remove(strSql1.Length - 1));
                            strSql.Append(")");
                            strSql.Append(" values (");
                            strSql.Append(strSql2.ToString().Remove(strSql2.Length - 1));
                            strSql.Append(")");

                            SQLStringList.Add(strSql.ToString());
                        }
                    }
                }

                // All queued series inserts run as one ExecuteSqlTran call; -1 means failure and
                // yields false.
                if (DbHelperSQL.ExecuteSqlTran("插入车型大类数据", SQLStringList) == -1)
                {

                    return false;
                }
                else
                {
                    return true;
                }
            }
            catch (Exception ex)
            {
                PubConstant.WriteErrorTextNew("插入车型大类数据  --AddCx", ex.ToString());
                return false;
            }
        }

        /// <summary>
        /// 获取车辆类型信息
        /// </summary>
        /// <returns></returns>
        public static DataTable GetCllx()
        {
            try
            {
                strSql = new StringBuilder();
                strSql.Append("select c.BRAND_NAME,b.SERIES_NAME,a.MODEL_CODE,a.MODEL_NAME from TM_MODEL a \r\n");
                // Two left joins keep every model even when its series or brand row is missing;
                // those names then come back null.
                strSql.Append("left join TM_SERIES b on a.SERIES_CODE=b.SERIES_CODE \r\n");
                strSql.Append("left join TM_BRAND c on a.BRAND_CODE=c.BRAND_CODE \r\n");
                DataSet ds = OdbcHelper.Query(strSql.ToString(), 0);
                return ds.Tables[0];
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// 车辆类型信息整合
        /// </summary>
        /// <returns></returns>
        public static bool AddCllx()
        {
            DataTable dt = GetCllx();

            if (dt == null)
            {
                return false;
            }

            foreach (DataRow dr in dt.Rows)
            {
                for (int i = 0; i < dr.ItemArray.Length; i++)
                {
                    if (dt.Columns[i].DataType == System.Type.GetType("System.String") || dt.Columns[i].DataType == System.Type.GetType("System.Object"))
                    {
                        dr[i] = StringHelper.ChkSQL(dr[i].ToString());
                    }
                }
            }
            try
            {
                SQLStringList = new List<string>();

                string fpp = string.Empty;
                string fcxdl = string.Empty;
                string fcllxcode = string.Empty;
                string fcxmc = string.Empty;
                for (int a = 0; a < dt.Rows.Count; a++)
                {
                    //写入车辆类型表到CRM服务器
                    fpp = dt.Rows[a]["BRAND_NAME"] == null ? "" : dt.Rows[a]["BRAND_NAME"].ToString();
                    fcxdl = dt.Rows[a]["SERIES_NAME"] == null ? "" : dt.Rows[a]["SERIES_NAME"].ToString();
                    fcllxcode = dt.Rows[a]["MODEL_CODE"] == null ? "" : dt.Rows[a]["MODEL_CODE"].ToString();
                    fcxmc = dt.Rows[a]["MODEL_NAME"] == null ? "" : dt.Rows[a]["MODEL_NAME"].ToString();
                    // Models without a series name, including those whose series code found no
                    // TM_SERIES row in the left join, are skipped entirely.
                    if (!string.IsNullOrEmpty(fcxdl))
                    {
                        strSql = new StringBuilder();
                        // Keyed by model code: a new code is inserted, while an existing one has
                        // its series and name overwritten in the else branch, so repeated runs
                        // keep tb_cllx in step with DMS.
                        strSql.Append("select count(1) from tb_cllx with(nolock) where fcllx='" + fcllxcode + "'");
                        if (!DbHelperSQL.Exists(strSql.ToString()))
                        {
                            strSql = new StringBuilder();
                            strSql1 = new StringBuilder();
                            strSql2 = new StringBuilder();
                            // The DMS series name is stored in the column fcrmcxdl, the model code
                            // in fcllx and the model name in fcxmc.
                            strSql1.Append("fcrmcxdl,");
                            strSql2.Append("'" + fcxdl + "',");
                            strSql1.Append("fcllx,");
                            strSql2.Append("'" + fcllxcode + "',");
                            strSql1.Append("fcxmc,");
                            strSql2.Append("'" + fcxmc + "',");

                            strSql.Append("insert into tb_cllx(");
                            strSql.Append(strSql1.ToString().Remove(strSql1.Length - 1));
                            strSql.Append(")");
                            strSql.Append(" values (");
                            strSql.Append(strSql2.ToString().Remove(strSql2.Length - 1));
                            strSql.Append(")");

                            SQLStringList.Add(strSql.ToString());
                        }
                        else
                        {
                            // The update touches only fcrmcxdl and fcxmc, and applies to every
                            // tb_cllx row with this model code.
                            strSql = new StringBuilder();
                            strSql.Append("update tb_cllx set ");
                            strSql.Append("fcrmcxdl='" + fcxdl + "',");
                            strSql.Append("fcxmc='" + fcxmc + "'");

                            strSql.Append(" where fcllx='" + fcllxcode + "'");
                            SQLStringList.Add(strSql.ToString());
                        }
                    }
                }

                // Inserts and updates run together in one ExecuteSqlTran call; -1 means failure
                // and yields false.
                if (DbHelperSQL.ExecuteSqlTran("插入车辆类型数据", SQLStringList) == -1)
                {

                    return false;
                }
                else
                {
                    return true;
                }
            }
            catch (Exception ex)
            {
                PubConstant.WriteErrorTextNew("插入车辆类型表数据   --AddCllx", ex.ToString());
                return false;
            }
        }

        /// <summary>
        /// 获取销售明细信息
        /// </summary>
        /// <param name="strwhere"></param>
        /// <returns></returns>
        public static DataTable GetXsmx(string strwhere)
        {
            try
            {
                StringBuilder strSql = new StringBuilder();
                // One row per item of a parts sales document, with cost and sales price and
                // amount, sender and actual position.
                strSql.Append("SELECT SALES_PART_NO as fdjh,STORAGE_POSITION_CODE as fckdm,PART_NO as fpjdm,PART_NAME as fpjmc,\r\n");
                strSql.Append("PART_QUANTITY as fsl ,PART_COST_PRICE as fgj,PART_SALES_PRICE as fdj,PART_COST_AMOUNT as fgjje,PART_SALES_AMOUNT as fje,ITEM_ID,SENDER as fjsr,REAL_STORAGE_POSITION as fcw \r\n");
                strSql.Append(" FROM TT_SALES_PART_ITEM \r\n");
                // strwhere is raw SQL appended after "where 1=1", so it must start with "and"; any
                // failure returns null.
                strSql.Append("where 1=1 \r\n" + strwhere);
                DataSet ds = OdbcHelper.Query(strSql.ToString(),0);
                return ds.Tables[0];
            }
            catch
            {
                return null;
            }
        }
        #endregion
    }
}
