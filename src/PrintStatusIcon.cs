/*
 * Draws a 48-pixel round status icon: a spinning arc while Working, and otherwise a filled circle
 * with a check, an exclamation mark or a cross. SetMode switches the state and runs the timer only
 * for Working; each tick advances the angle and repaints.
 */
using System.Windows.Forms;
using OBDAREN.Modeller;

namespace OBDAREN {
  public class PrintStatusIcon : Control {
    public enum Mode { Working, Done, Problem, Failed }
    public Mode Current { get; private set; }
    private int angle;
    /// <summary>
    /// A Windows Forms timer ticks on the UI thread, so angle and Invalidate are used without
    /// locking.
    /// </summary>
    private readonly System.Windows.Forms.Timer spin = new System.Windows.Forms.Timer { Interval = 30 };

    public PrintStatusIcon() {
      SetStyle(ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor |
               ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
      Size = new System.Drawing.Size(48, 48);
      BackColor = System.Drawing.Color.Transparent;
      // 12 degrees every 30 ms makes one full turn in 30 ticks, about 0.9 s; the modulo keeps the
      // angle between 0 and 359.
      spin.Tick += (s, e) => { angle = (angle + 12) % 360; Invalidate(); };
    }

    public void SetMode(Mode mode) {
      Current = mode;
      spin.Enabled = mode == Mode.Working;
      Invalidate();
    }

    protected override void OnPaint(PaintEventArgs e) {
      var g = e.Graphics;
      g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
      // A 40 by 40 square inset by 4 pixels leaves room for the 4-pixel pen, so the ring is not
      // clipped.
      var box = new System.Drawing.Rectangle(4, 4, 40, 40);
      if (Current == Mode.Working) {
        using (var track = new System.Drawing.Pen(Theme.Border, 4f))
        using (var arc = new System.Drawing.Pen(Theme.Primary, 4f) {
          StartCap = System.Drawing.Drawing2D.LineCap.Round,
          EndCap = System.Drawing.Drawing2D.LineCap.Round }) {
          g.DrawEllipse(track, box);
          g.DrawArc(arc, box, angle, 100);
        }
        return;
      }
      // Failed, and any other value, falls through to Danger.
      var color = Current == Mode.Done ? Theme.Success
        : Current == Mode.Problem ? Theme.Warning : Theme.Danger;
      using (var fill = new System.Drawing.SolidBrush(color))
      using (var mark = new System.Drawing.Pen(System.Drawing.Color.White, 4f) {
        StartCap = System.Drawing.Drawing2D.LineCap.Round,
        EndCap = System.Drawing.Drawing2D.LineCap.Round,
        LineJoin = System.Drawing.Drawing2D.LineJoin.Round }) {
        g.FillEllipse(fill, box);
        if (Current == Mode.Done) {
          g.DrawLines(mark, new[] { new System.Drawing.Point(15, 25),
                                    new System.Drawing.Point(21, 31),
                                    new System.Drawing.Point(33, 18) });
        } else if (Current == Mode.Problem) {
          g.DrawLine(mark, 24, 14, 24, 26);
          // A half-pixel line with round caps draws as a dot, which forms the point of the
          // exclamation mark.
          g.DrawLine(mark, 24f, 33f, 24f, 33.5f);
        } else {
          g.DrawLine(mark, 17, 17, 31, 31);
          g.DrawLine(mark, 31, 17, 17, 31);
        }
      }
    }

    protected override void Dispose(bool disposing) {
      // The timer is disposed with the control so it stops ticking.
      if (disposing) spin.Dispose();
      base.Dispose(disposing);
    }
  }
}
