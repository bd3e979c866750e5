/*
 * A TextBox subclass that keeps the requested text colour apart from the colour shown. The hiding
 * ForeColor setter stores the request and paints the box gray while it is empty. OnTextChanged
 * switches to the stored colour once text appears.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace OBDAREN
{
    public class TextBoxWatermark : TextBox
    {
        #region [Win32]
        /// <summary>
        /// API constants. See http://pinvoke.net
        /// </summary>
        private const uint ECM_FIRST = 0x1500;
        /// <summary>
        /// ECM_FIRST + 1 gives 0x1501, and EM_GETCUEBANNER below gives 0x1502.
        /// </summary>
        private const uint EM_SETCUEBANNER = ECM_FIRST + 1;
        private const uint EM_GETCUEBANNER = ECM_FIRST + 2;
        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        private static extern Int32 SendMessage(IntPtr hWnd, UInt32 msg, Int32 wParam, 
            [MarshalAs(UnmanagedType.LPWStr)] String lp);
        #endregion Win32
 
        public TextBoxWatermark()
        {
        }

        // The colour last asked for through ForeColor; empty until then.
        private Color textColor;

        /// <summary>
        /// Declared with new, so it hides Control.ForeColor rather than overriding it: code holding
        /// the box as a TextBox or Control sets the base property directly and skips the gray rule.
        /// </summary>
        public new Color ForeColor
        {
            get { return base.ForeColor; }
            set
            {
                // An empty box shows gray; OnTextChanged gives typed text the colour asked for.
                textColor = value;
                if (this.Text == "")
                {
                    base.ForeColor = Color.Gray;
                }
                else
                {
                    base.ForeColor = value;
                }
            }
        }

        public string WaterMark
        {
            get { return "---- From Property ----"; }
        }

        #region [Control Events]
        protected override void OnTextChanged(EventArgs e)
        {
            // Does nothing while ForeColor has never been set or the text is blank. Clearing the
            // text does not turn it gray again, since only the ForeColor setter does that.
            if (this.Text != "" && !textColor.IsEmpty) base.ForeColor = textColor;
            base.OnTextChanged(e);
        }
        #endregion Control Events
    }
}
