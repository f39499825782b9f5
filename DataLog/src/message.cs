using System.Drawing;
using System.Windows.Forms;

namespace DataLog;

/// <summary>
/// A small message box. Kind 0 is a wait note shown while the caller works (no button; the caller
/// closes it); any other kind is a notice the user closes with OK.
/// </summary>
public class message : Form
{
    /// <summary>errorLog is taken for the callers' sake; nothing here can fail.</summary>
    public message(string text, int kind, NbsEventLogger.NBSEventLogger errorLog)
    {
        Text = "BioCommand";
        FormBorderStyle = FormBorderStyle.FixedDialog;
        ControlBox = false;
        ShowInTaskbar = false;
        StartPosition = FormStartPosition.CenterScreen;
        ClientSize = new Size(360, kind == 0 ? 70 : 105);
        Controls.Add(new Label { Text = text, TextAlign = ContentAlignment.MiddleCenter, Bounds = new Rectangle(10, 10, 340, 50) });
        if (kind != 0)
        {
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Bounds = new Rectangle(142, 70, 75, 23) };
            Controls.Add(ok);
            AcceptButton = ok;
        }
    }
}

/// <summary>The data-log window's wait note.</summary>
public class messagefrm : message
{
    public messagefrm(string text) : base(text, 0, null)
    {
    }
}
