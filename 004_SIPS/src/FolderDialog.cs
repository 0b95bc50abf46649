/*
 * Wraps FolderBrowserDialog: DisplayDialog shows it, sets Path to the chosen folder or to empty
 * unless OK, and returns the result.
 */
using System.Windows.Forms;

namespace SIPS
{
    /// <summary>
    /// 选择文件夹;Path 为所选文件夹,取消时为空。
    /// </summary>
    public class FolderDialog
    {
        public string Path = string.Empty;

        public DialogResult DisplayDialog()
        {
            using (FolderBrowserDialog dlg = new FolderBrowserDialog())
            {
                DialogResult result = dlg.ShowDialog();
                Path = result == DialogResult.OK ? dlg.SelectedPath : string.Empty;
                return result;
            }
        }
    }
}
