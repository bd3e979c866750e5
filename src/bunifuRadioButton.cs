/*
 * Declares an empty CheckBox subclass that adds no behaviour.
 */
using System.Windows.Forms;

namespace OBDAREN
{
    public class bunifuRadioButton : CheckBox
    {
    }
}
