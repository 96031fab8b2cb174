/*
 * Wraps small WinForms helpers: a modal text prompt whose typed text is returned, activation of
 * the first focusable open form, and the process bitness.
 */
using System;
using System.Windows.Forms;

namespace Belsara.Utilitys
{
    public class Interaction
    {
        /// <summary>
        /// 外部入力のフォームを表示します。
        /// </summary>
        public static string InputBox(string prompt, string title, string defaultResponse, int xPos, int yPos)
        {
            InputBoxForm f = new InputBoxForm();
            f.Prompt = prompt;
            f.Text = title;
            f.Response = defaultResponse;

            // A negative coordinate keeps the form's default position on that axis.
            if (xPos >= 0)
            {
                f.Left = xPos;
            }
            if (yPos >= 0)
            {
                f.Top = yPos;
            }

            // Any dialog result other than OK, such as closing the prompt, returns an empty
            // string.
            string ret = "";
            if (f.ShowDialog() == DialogResult.OK)
            {
                ret = f.Response;
            }
            f.Dispose();
            return ret;
        }

        /// <summary>
        /// フォーカスを取れるWindowを前面に持ってくる。
        /// </summary>
        public static Form SetForegroundApplication()
        {
            Form ret = null;
            // Only the first focusable form in OpenForms order is activated; null means none could
            // take focus.
            foreach (Form f in Application.OpenForms)
            {
                if (f.CanFocus)
                {
                    f.Activate();
                    ret = f;
                    break;
                }
            }
            return ret;
        }

        /// <summary>
        /// エンジンのビットを取得
        /// </summary>
        public static int GetRuntimeBit()
        {
            // Pointer size in bytes times eight, so an 8-byte IntPtr gives 64.
            return System.Runtime.InteropServices.Marshal.SizeOf(typeof(System.IntPtr)) * 8;
        }


    }
}
