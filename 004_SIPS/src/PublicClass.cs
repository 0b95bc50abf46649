/*
 * Shared WinForms helpers built on DbHelperSQL. They fill combo boxes from a query or a data set,
 * renumber DataGridView row headers, paint equal neighbouring cells as merged, limit key presses
 * to decimal input, and round text to a decimal. They also read the database server's clock and
 * turn full-width characters into half-width ones. The grid and text box helpers take the event
 * arguments of the events they serve. F_CreatMaxDjh combines the server date from GetSysDateTime
 * with a per-type counter row in tb_djhctrl to build document numbers.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using System.Drawing;
using System.Data.OleDb;
using DBUtility;

namespace SIPS
{
    public static class PublicClass
    {

        /// <summary>
        /// Lists the trimmed first column of the query's first table. Any exception, such as a
        /// result with no columns, is shown in a message box. A null result leaves the current
        /// items untouched, since Items.Clear comes only after that check.
        /// </summary>
        public static void subAddCmb(string sSQL, ComboBox oCmb, bool bAddBlank)
        {
            try
            {

                DataSet oDs = DbHelperSQL.Query(sSQL);
                if (oDs == null)
                {
                    MessageBox.Show("加载初始化信息失败！", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                oCmb.Items.Clear();

                if (bAddBlank)
                {
                    // The blank entry is added first, so item 0 is empty when bAddBlank is true.
                    oCmb.Items.Add("");
                }

                for (int i = 0; i < oDs.Tables[0].Rows.Count; i++)
                {
                    oCmb.Items.Add(oDs.Tables[0].Rows[i][0].ToString().Trim());
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "异常提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }




        /// <summary>
        /// Same filling from a DataSet the caller already has, but with no try block, so a missing
        /// table or column throws to the caller.
        /// </summary>
        public static void subAddCmb(System.Data.DataSet dstTmp, ComboBox oCmb, bool bAddBlank)
        {
            if (dstTmp == null)
            {
                MessageBox.Show("加载初始化信息失败！", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            oCmb.Items.Clear();

            if (bAddBlank)
            {
                oCmb.Items.Add("");
            }

            for (int i = 0; i < dstTmp.Tables[0].Rows.Count; i++)
            {
                oCmb.Items.Add(dstTmp.Tables[0].Rows[i][0].ToString().Trim());
            }
        }
        #region 应用

        //动态重置行标头序号
        public static void dgv_Number(System.Windows.Forms.DataGridViewRowsAddedEventArgs e, System.Windows.Forms.DataGridView dgv)
        {
            // Header numbers are row indexes plus one. The added rows are numbered first, then
            // every row after them, because the insertion shifted their positions. Rows before
            // e.RowIndex keep their numbers. For example, one row added at index 2 in a grid of 5
            // rows gives rows 2, 3 and 4 the headers 3, 4 and 5.
            for (int i = 0; i < e.RowCount; i++)
            {
                dgv.Rows[e.RowIndex + i].HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
                dgv.Rows[e.RowIndex + i].HeaderCell.Value = (e.RowIndex + i + 1).ToString();
            }
            for (int i = e.RowIndex + e.RowCount; i < dgv.Rows.Count; i++)
            {
                dgv.Rows[i].HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
                dgv.Rows[i].HeaderCell.Value = (i + 1).ToString();
            }
        }
        //动态重置行标头序号
        public static void dgv_Number(System.Windows.Forms.DataGridViewRowsRemovedEventArgs e, System.Windows.Forms.DataGridView dgv)
        {
            // After a removal the rows below have moved up, so numbering restarts at e.RowIndex.
            // Any exception stops the renumbering where it occurs and is swallowed, so this
            // handler never throws.
            try
            {
                for (int i = 0; i < e.RowCount; i++)
                {
                    dgv.Rows[e.RowIndex + i].HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
                    dgv.Rows[e.RowIndex + i].HeaderCell.Value = (e.RowIndex + i + 1).ToString();
                }
                for (int i = e.RowIndex + e.RowCount; i < dgv.Rows.Count; i++)
                {
                    dgv.Rows[i].HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
                    dgv.Rows[i].HeaderCell.Value = (i + 1).ToString();
                }
            }
            catch (Exception ex)
            {
            }
        }

        public static System.DateTime GetSysDateTime()
        {
            // Uses the database server's clock, not the local one, so numbers and dates built from
            // it follow the server.
            return Convert.ToDateTime(DbHelperSQL.GetSingle("select getdate()"));
        }
        //返回指定小数点位数的decimal
        public static decimal StringToDecimal(string num, int len)
        {
            // Convert.ToDecimal parses in the current culture, and a null string gives 0. An
            // unparsable string, or a len outside 0 to 28, is caught and also leaves 0.
            // decimal.Round rounds halves to even, so "2.345" with len 2 gives 2.34 and "2.355"
            // gives 2.36.
            decimal d = 0;
            try
            {
                d = decimal.Round(Convert.ToDecimal(num), len);
            }
            catch
            {

            }
            return d;
        }
        //检查 输入数据格式只能为decimal ***通常用textbox中keypress事件触发
        public static void keypress_IsDouble(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            // Digits and control characters (code 31 or lower, such as Backspace) pass. A '.'
            // passes only while the trimmed text has none, judged on the whole text and not the
            // selection. Every other key, '-' included, is marked handled so it never reaches the
            // box. sender must be a TextBox, because it is cast for digits and for '.'.
            if ((e.KeyChar >= '0' && e.KeyChar <= '9') || e.KeyChar <= 31)
            {
                if (e.KeyChar <= 31)
                {
                    e.Handled = false;
                }
                else if (((System.Windows.Forms.TextBox)sender).Text.Trim().IndexOf('.') > -1)
                {
                }
            }
            else
            {
                if (e.KeyChar == '.')
                {
                    if(((TextBox)sender).Text.Trim().IndexOf('.')>-1)e.Handled = true;
                }
                else e.Handled=true;
            }
        }


        /// <summary>
        /// Merges vertical runs of equal text in the listed columns. Text is drawn only on the
        /// first row of a run, and a bottom border only where the next row differs or at the last
        /// row. Equal values must be adjacent. Neighbour values are compared as text, an empty cell
        /// as "", and DrawString needs a string value; a failure there leaves e.Handled false, so
        /// the default painting runs.
        /// </summary>
        public static void dgv_CellPainting(int[] index, System.Windows.Forms.DataGridView dgv, System.Windows.Forms.DataGridViewCellPaintingEventArgs e)
        {
            // Header cells (RowIndex -1) and columns not in index are left to default painting.
            // For values A, A, B in rows 0 to 2: row 0 shows "A" with no bottom line, row 1 shows
            // nothing but gets a bottom line, and row 2 shows "B" with a bottom line as the last
            // row.
            try
            {
                if (index == null)
                {
                    return;
                }
                if (index.Length <= 0)
                {
                    return;
                }
                if (Array.IndexOf(index, e.ColumnIndex) != -1 && e.RowIndex != -1)
                {
                    using (Brush gridBrush = new SolidBrush(dgv.GridColor), backColorBrush = new SolidBrush(e.CellStyle.BackColor))
                    {
                        using (Pen gridLinePen = new Pen(gridBrush))
                        {
                            // 清除单元格 
                            e.Graphics.FillRectangle(backColorBrush, e.CellBounds);

                            // 画 Grid 边线（仅画单元格的底边线和右边线） 
                            if (e.RowIndex < dgv.Rows.Count - 1 && Convert.ToString(dgv.Rows[e.RowIndex + 1].Cells[e.ColumnIndex].Value) != Convert.ToString(e.Value))
                                e.Graphics.DrawLine(gridLinePen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1);
                            // Rows.Count includes the new-row placeholder when the grid shows one,
                            // and then that placeholder counts as the last row.
                            if (e.RowIndex == dgv.Rows.Count - 1)
                                e.Graphics.DrawLine(gridLinePen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1);

                            // The right border is drawn on every cell, so columns stay separated
                            // while horizontal lines inside a run are left out.
                            e.Graphics.DrawLine(gridLinePen, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom);

                            if (e.Value != null)
                            {
                                //跟上一行比较，如果值相同则不重复绘制 
                                if (e.RowIndex > 0 && Convert.ToString(dgv.Rows[e.RowIndex - 1].Cells[e.ColumnIndex].Value) == e.Value.ToString())
                                {
                                    // 不需画 
                                }
                                else
                                {
                                    e.Graphics.DrawString((String)e.Value, e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault);
                                }
                            }

                            // Marking the event handled stops the grid's own painting, which would
                            // otherwise draw the text and borders again over this cell.
                            e.Handled = true;
                        }
                    }
                }
            }
            catch
            {
            }
        }
        /// <summary>
        /// 创建日期加上序列号
        /// </summary>
        /// <param name="strDjhlx"></param>
        /// <returns></returns>
        public static string F_CreatMaxDjh(string strDjhlx)
        {
            // The number is the server date as yyMMdd plus a four-digit sequence kept per strDjhlx
            // in tb_djhctrl. A stored "<yyMMdd>0041" for today becomes "<yyMMdd>0042". A stored
            // value from another day, or no row at all, starts at "<yyMMdd>0001". Only "同步批号" gets
            // the prefix "TB"; any other type gets none.
            string sXlh, sPrefix, sDate;
            sDate = ""; sPrefix = ""; sXlh = "";

            string vSql = string.Empty;
            sDate = GetSysDateTime().ToString("yyyy-MM-dd").Trim().Replace("-", "");
            DataSet ds = new DataSet();
            switch (strDjhlx)
            {
                case "同步批号":
                    sPrefix = "TB"; break;

            }
            try
            {
                vSql = "select fmaxdjh from tb_djhctrl with(nolock) where fdjhlx = '" + strDjhlx.Replace("'", "''") + "' ";

                ds = DbHelperSQL.Query(vSql.ToString());
                if (ds.Tables[0].Rows.Count > 0)
                {
                    if (ds.Tables[0].Rows[0]["fmaxdjh"].ToString().Substring(0, 6) == sDate.Substring(2, 6))
                    {
                        // The stored value from position 6 on is parsed as the count. "0000" pads
                        // to at least four digits, so after 9999 the sequence grows to five. A
                        // stored value shorter than 6 characters, or one with a non-numeric tail,
                        // throws and ends in the catch below.
                        sXlh = sDate.Substring(2, 6) + (System.Convert.ToInt64(ds.Tables[0].Rows[0]["fmaxdjh"].ToString().Trim().Substring(6)) + 1).ToString("0000");
                    }
                    else
                    {
                        sXlh = sDate.Substring(2, 6).Trim() + "0001";
                    }
                    // Only the row still holding the value read above is updated, so of two
                    // callers that read the same value one writes nothing and gets "".
                    vSql = "update tb_djhctrl set fmaxdjh = '" + sXlh + "' where fdjhlx = '" + strDjhlx.Replace("'", "''") + "' and fmaxdjh = '" + ds.Tables[0].Rows[0]["fmaxdjh"].ToString().Replace("'", "''") + "' ";
                }
                else
                {
                    sXlh = sDate.Substring(2, 6).Trim() + "0001";
                    // The first number issued for a type creates that type's counter row.
                    vSql = "insert into tb_djhctrl(fdjhlx,fmaxdjh) values('" + strDjhlx.Replace("'", "''") + "','" + sXlh + "')";
                }
                // If the write fails or finds the number already taken, a message is shown and ""
                // is returned.
                if (DbHelperSQL.ExecuteSqlTran(strDjhlx, new List<string> { vSql }) != 1)
                {
                    MessageBox.Show("创建【" + strDjhlx + "】单据号失败!", "系统提示", MessageBoxButtons.OK);
                    return "";
                }
                return sPrefix + sXlh;
            }
            catch (Exception ex)
            {
                // Besides the message, the exception text is written through WriteErrorTextNew,
                // with strDjhlx as its first argument.
                MessageBox.Show("创建【" + strDjhlx + "】单据号失败!", "系统提示", MessageBoxButtons.OK);
                DBUtility.PubConstant.WriteErrorTextNew(strDjhlx, "创建【" + strDjhlx + "】单据号失败!" + ex.ToString());
                return "";
            }
        }
        #endregion

        #region 全角转化为半角
        /// <summary>
        /// Maps full-width digits, Latin letters and the eight marks ．，－／＼！（） to their ASCII forms
        /// one character at a time and copies anything else unchanged, so "ＡＢ１２３＋" gives "AB123＋".
        /// Each character is trimmed before matching, so whitespace, the full-width space included,
        /// matches no case and is kept as it was. A null str_text throws.
        /// </summary>
        public static string QuanJiaoConvert(string str_text)
        {
            string result = "";
            for (int i = 0; i < str_text.Length; i++)
            {
                switch (str_text.Substring(i, 1).ToString().Trim())
                {
                    case "．": result += "."; break;
                    case "，": result += ","; break;
                    case "０": result += "0"; break;
                    case "１": result += "1"; break;
                    case "２": result += "2"; break;
                    case "３": result += "3"; break;
                    case "４": result += "4"; break;
                    case "５": result += "5"; break;
                    case "６": result += "6"; break;
                    case "７": result += "7"; break;
                    case "８": result += "8"; break;
                    case "９": result += "9"; break;
                    case "－": result += "-"; break;
                    case "／": result += "/"; break;
                    case "＼": result += "\\"; break;
                    case "！": result += "!"; break;
                    case "（": result += "("; break;
                    case "）": result += ")"; break;
                    case "ａ": result += "a"; break;
                    case "ｂ": result += "b"; break;
                    case "ｃ": result += "c"; break;
                    case "ｄ": result += "d"; break;
                    case "ｅ": result += "e"; break;
                    case "ｆ": result += "f"; break;
                    case "ｇ": result += "g"; break;
                    case "ｈ": result += "h"; break;
                    case "ｉ": result += "i"; break;
                    case "ｊ": result += "j"; break;
                    case "ｋ": result += "k"; break;
                    case "ｌ": result += "l"; break;
                    case "ｍ": result += "m"; break;
                    case "ｎ": result += "n"; break;
                    case "ｏ": result += "o"; break;
                    case "ｐ": result += "p"; break;
                    case "ｑ": result += "q"; break;
                    case "ｒ": result += "r"; break;
                    case "ｓ": result += "s"; break;
                    case "ｔ": result += "t"; break;
                    case "ｕ": result += "u"; break;
                    case "ｖ": result += "v"; break;
                    case "ｗ": result += "w"; break;
                    case "ｘ": result += "x"; break;
                    case "ｙ": result += "y"; break;
                    case "ｚ": result += "z"; break;
                    case "Ａ": result += "A"; break;
                    case "Ｂ": result += "B"; break;
                    case "Ｃ": result += "C"; break;
                    case "Ｄ": result += "D"; break;
                    case "Ｅ": result += "E"; break;
                    case "Ｆ": result += "F"; break;
                    case "Ｇ": result += "G"; break;
                    case "Ｈ": result += "H"; break;
                    case "Ｉ": result += "I"; break;
                    case "Ｊ": result += "J"; break;
                    case "Ｋ": result += "K"; break;
                    case "Ｌ": result += "L"; break;
                    case "Ｍ": result += "M"; break;
                    case "Ｎ": result += "N"; break;
                    case "Ｏ": result += "O"; break;
                    case "Ｐ": result += "P"; break;
                    case "Ｑ": result += "Q"; break;
                    case "Ｒ": result += "R"; break;
                    case "Ｓ": result += "S"; break;
                    case "Ｔ": result += "T"; break;
                    case "Ｕ": result += "U"; break;
                    case "Ｖ": result += "V"; break;
                    case "Ｗ": result += "W"; break;
                    case "Ｘ": result += "X"; break;
                    case "Ｙ": result += "Y"; break;
                    case "Ｚ": result += "Z"; break;
                    default: result += str_text.Substring(i, 1).ToString(); break;

                }
            }
            return result;
        }

        #endregion
    }
}
