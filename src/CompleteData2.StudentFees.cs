/*
 * Adds one list field to this form's partial class.
 */
using System.Windows.Forms;
using Bunifu.UI.WinForms;
using Newtonsoft.Json;
using System.Collections;

namespace OBDAREN
{
    public partial class CompleteData2 : Form
    {
        /// <summary>
        /// Static, so all CompleteData2 instances share one untyped list.
        /// </summary>
        static ArrayList student_fees = new ArrayList();

    }
}
