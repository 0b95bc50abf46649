using System;
using SIPS;

namespace SIPSHost
{
    /// <summary>
    /// Plays the host program: calls one ClassHelper method with the settings given on the command
    /// line and prints what it returns.
    ///   SIPSHost.exe &lt;method&gt; &lt;server&gt; &lt;user&gt; &lt;password&gt; &lt;database&gt; [argument]
    ///   SIPSHost.exe GetPjXsj &lt;position&gt; &lt;part&gt;
    /// The argument is the operator (Show* methods that take one), the order number (Get_Xlgw,
    /// Get_Ckmx) or the sales number (Get_Xspj).
    /// </summary>
    static class Program
    {
        [STAThread]
        static int Main(string[] a)
        {
            ClassHelper helper = new ClassHelper();
            switch (a.Length > 0 ? a[0] : "")
            {
                case "ShowPjXsjTb": helper.ShowPjXsjTb(a[1], a[2], a[3], a[4], a[5]); break;
                case "GetPjXsj": Console.WriteLine(helper.GetPjXsj(a[1], a[2])); break;
                case "ShowRKD": helper.ShowRKD(a[1], a[2], a[3], a[4], a[5]); break;
                case "ShowWTS": helper.ShowWTS(a[1], a[2], a[3], a[4], a[5]); break;
                case "Get_Xlgw": helper.Get_Xlgw(a[1], a[2], a[3], a[4], a[5]); break;
                case "Get_Ckmx": helper.Get_Ckmx(a[1], a[2], a[3], a[4], a[5]); break;
                case "Get_Xspj": helper.Get_Xspj(a[1], a[2], a[3], a[4], a[5]); break;
                case "Get_XLLX": helper.Get_XLLX(a[1], a[2], a[3], a[4]); break;
                case "Get_CLLX": helper.Get_CLLX(a[1], a[2], a[3], a[4]); break;
                case "Show_Bhgl": helper.Show_Bhgl(a[1], a[2], a[3], a[4], a[5]); break;
                case "Show_Bhcx": helper.Show_Bhcx(a[1], a[2], a[3], a[4]); break;
                case "Show_Thgl": helper.Show_Thgl(a[1], a[2], a[3], a[4]); break;
                case "test": helper.test(a[1], a[2], a[3], a[4]); break;
                default:
                    Console.Error.WriteLine("usage: SIPSHost.exe <method> <server> <user> <password> <database> [argument]");
                    Console.Error.WriteLine("       SIPSHost.exe GetPjXsj <position> <part>");
                    return 1;
            }
            return 0;
        }
    }
}
