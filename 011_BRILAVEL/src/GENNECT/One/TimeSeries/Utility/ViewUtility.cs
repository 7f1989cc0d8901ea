/*
 * Holds a helper that turns on double buffering for a Windows Forms control from outside it.
 */
using System.Windows.Forms;
using System.Reflection;

namespace BRILAVEL.GENNECT.One.TimeSeries.Utility
{
    /// <summary>
    /// Viewクラスで共通で使用するプロパティメソッド等を定義した汎用クラス
    /// </summary>
    public class ViewUtility
    {

        /// <summary>
        /// Control.DoubleBuffered is protected, so it is set through reflection on the control's
        /// runtime type, which cuts flicker when the control repaints.
        /// </summary>
        public static void EnableDoubleBuffering(Control control)
        {
            control.GetType()
                .InvokeMember("DoubleBuffered",
                    BindingFlags.Instance |
                    BindingFlags.NonPublic |
                    BindingFlags.SetProperty,
                    null, control, new object[] { true });
        }



    }
}
