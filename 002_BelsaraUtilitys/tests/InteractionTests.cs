/*
 * These tests answer InputBox from a Windows Forms timer, which ticks on the UI thread while the
 * dialog's message loop runs. The timer finds the visible InputBoxForm, records its state and
 * clicks a button to close it. The tests check the returned text for OK and Cancel, and the title
 * and position for given and negative coordinates. They also check which form
 * SetForegroundApplication picks when one form is disabled, and that GetRuntimeBit matches the
 * process bitness.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Belsara.Utilitys;
using Xunit;

public class InteractionTests
{
    // Runs InputBox and, once its form is up, lets answer fill and close it.
    private static string RunInputBox(string defaultResponse, int x, int y, Action<InputBoxForm> answer)
    {
        // Tick runs on the thread that created this timer, so the callback can read and change the
        // dialog directly.
        var timer = new Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            foreach (Form f in Application.OpenForms)
            {
                var box = f as InputBoxForm;
                if (box != null && box.Visible)
                {
                    // The timer stops before answer runs, so a later tick cannot act on the same
                    // form again.
                    timer.Stop();
                    answer(box);
                    return;
                }
            }
        };
        timer.Start();
        // The finally block disposes the timer even if InputBox throws, so no stray tick reaches
        // later tests.
        try { return Interaction.InputBox("交付番号", "入力", defaultResponse, x, y); }
        finally { timer.Dispose(); }
    }

    [Fact]
    public void InputBox_Ok_GivesTypedText_AtGivenPlace()
    {
        Point place = Point.Empty;
        string title = null;
        string ret = RunInputBox("", 30, 40, box =>
        {
            place = box.Location;
            title = box.Text;
            box.Response = "00012";
            ((Button)box.AcceptButton).PerformClick();
        });
        Assert.Equal("00012", ret);
        Assert.Equal("入力", title);
        Assert.Equal(new Point(30, 40), place);
    }

    [Fact]
    public void InputBox_Cancel_GivesEmpty_Centred()
    {
        string shown = null;
        Rectangle bounds = Rectangle.Empty;
        string ret = RunInputBox("00011", -1, -1, box =>
        {
            shown = box.Response;
            bounds = box.Bounds;
            ((Button)box.CancelButton).PerformClick();
        });
        Assert.Equal("00011", shown);
        Assert.Equal("", ret);
        // Negative x/y leave the form centred.
        Rectangle screen = Screen.PrimaryScreen.WorkingArea;
        // The check allows one pixel either way because halving an odd leftover width or height
        // rounds down.
        Assert.InRange(bounds.X - (screen.Width - bounds.Width) / 2, -1, 1);
        Assert.InRange(bounds.Y - (screen.Height - bounds.Height) / 2, -1, 1);
    }

    [Fact]
    public void SetForegroundApplication_SkipsFormThatCannotFocus()
    {
        using (var disabled = new Form { Enabled = false })
        using (var form = new Form())
        {
            disabled.Show();
            form.Show();
            // Both forms are open, but the disabled one cannot take focus, so the enabled form is
            // expected.
            Assert.Same(form, Interaction.SetForegroundApplication());
        }
    }

    [Fact]
    public void GetRuntimeBit_IsProcessBitness()
    {
        Assert.Equal(Environment.Is64BitProcess ? 64 : 32, Interaction.GetRuntimeBit());
    }
}
