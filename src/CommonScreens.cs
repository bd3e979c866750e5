/*
 * Input attaches keyboard rules to WinForms controls: digit-only and decimal-only boxes, Enter
 * moving to the next field, and Ctrl+S clicking a save button. Descendants walks a control tree
 * depth first, and EnableKeyboardFlow and ChangeTracker use it, so they only hook controls that
 * exist when they run. ChangeTracker flags user edits, and ConfirmDiscard asks before discarding
 * them, with No as the default button.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using OBDAREN.Modeller;

namespace OBDAREN {
  public static class Input {
    public static void DigitsOnly(TextBox box, int maxLength) {
      box.MaxLength = maxLength;
      box.KeyPress += (s, e) => { if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar)) e.Handled = true; };
      // KeyPress does not see pasted text, so this pass strips non-digits and cuts the text to
      // maxLength; "12a3" becomes "123". Setting Text fires this handler again, but then digits
      // equals Text and it stops there.
      box.TextChanged += (s, e) => {
        string digits = new string(box.Text.Where(char.IsDigit).ToArray());
        if (digits.Length > maxLength) digits = digits.Substring(0, maxLength);
        if (digits != box.Text) { int caret = box.SelectionStart; box.Text = digits; box.SelectionStart = Math.Min(caret, digits.Length); }
      };
    }

    public static void DecimalOnly(TextBox box, int maxLength) {
      box.MaxLength = maxLength;
      // A dot is blocked once the text already holds one, so at most one '.' can be typed; control
      // keys such as Backspace still pass.
      box.KeyPress += (s, e) => { if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && !(e.KeyChar == '.' && !box.Text.Contains("."))) e.Handled = true; };
    }

    // Enter moves to the next field; Ctrl+S saves. Multi-line boxes keep Enter.
    public static void EnableKeyboardFlow(Control page, Control saveButton, params Control[] except) {
      foreach (Control c in Descendants(page)) {
        if (!(c is TextBox || c is ComboBox || c is DateTimePicker)) continue;
        if (except.Contains(c)) continue;
        var box = c as TextBox;
        if (box != null && box.Multiline) continue;
        c.KeyDown += (s, e) => {
          if (e.KeyCode == Keys.Return && !e.Control && !e.Alt) {
            var combo = s as ComboBox;
            // While a combo list is open, Enter is left alone so it can pick the item.
            if (combo != null && combo.DroppedDown) return;
            e.Handled = true; e.SuppressKeyPress = true;
            // The last flag wraps focus back to the first tab stop, and nested controls are
            // included.
            page.SelectNextControl((Control)s, true, true, true, true);
          } else if (e.KeyCode == Keys.S && e.Control && saveButton != null && saveButton.Visible && saveButton.Enabled) {
            e.Handled = true; e.SuppressKeyPress = true;
            Click(saveButton);
          }
        };
      }
    }

    public static void Click(Control button) {
      typeof(Control).GetMethod("OnClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                     .Invoke(button, new object[] { EventArgs.Empty });
    }

    public static IEnumerable<Control> Descendants(Control root) {
      foreach (Control child in root.Controls) {
        yield return child;
        foreach (Control d in Descendants(child)) yield return d;
      }
    }
  }

  // Asks before leaving a screen once anything has been typed.
  public class ChangeTracker {
    public bool HasChanges { get; private set; }

    public ChangeTracker(Control page, params Control[] ignore) {
      foreach (Control c in Input.Descendants(page)) {
        if (ignore.Contains(c)) continue;
        if (c is TextBox || c is RichTextBox) c.TextChanged += Changed;
        else if (c is ComboBox) {
          ((ComboBox)c).SelectionChangeCommitted += Changed;
          // A DropDownList only changes by selection, which SelectionChangeCommitted already
          // covers.
          if (((ComboBox)c).DropDownStyle != ComboBoxStyle.DropDownList) c.TextChanged += Changed;
        } else if (c is DateTimePicker) ((DateTimePicker)c).ValueChanged += Changed;
      }
    }

    /// <summary>
    /// Only a focused sender counts, so values set from code while another control has focus do not
    /// mark the screen as changed.
    /// </summary>
    private void Changed(object sender, EventArgs e) { if (((Control)sender).Focused) HasChanges = true; }
    public void Reset() { HasChanges = false; }

    public bool ConfirmDiscard() {
      if (!HasChanges) return true;
      return MessageDialog.Show("توجد تعديلات لم يتم حفظها، هل تريد الاغلاق بدون حفظ؟",
        "تنبيه", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) == DialogResult.Yes;
    }
  }
}
