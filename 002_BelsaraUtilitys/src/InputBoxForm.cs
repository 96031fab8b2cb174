/*
 * Builds a fixed-size dialog with a prompt label, a text box and OK/Cancel buttons, and exposes
 * the label and box text as Prompt and Response. Enter and Escape reach the OK and Cancel buttons
 * through AcceptButton and CancelButton, and each button's DialogResult ends a ShowDialog call
 * with that result. The form starts centred unless a location is set before its window handle
 * exists. When it is shown, it selects the existing response so typing replaces it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Belsara.Utilitys
{
    /// <summary>
    /// Interaction.InputBox が表示する入力フォーム
    /// </summary>
    public class InputBoxForm : Form
    {
        private readonly Label _promptLabel = new Label();
        private readonly TextBox _responseTextBox = new TextBox();
        private readonly Button _okButton = new Button();
        private readonly Button _cancelButton = new Button();

        public InputBoxForm()
        {
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ClientSize = new Size(360, 130);

            _promptLabel.SetBounds(12, 12, 250, 70);
            _okButton.SetBounds(272, 10, 76, 25);
            _okButton.Text = "OK";
            // A click on this button closes a dialog opened with ShowDialog and makes that call
            // return OK.
            _okButton.DialogResult = DialogResult.OK;
            _cancelButton.SetBounds(272, 40, 76, 25);
            _cancelButton.Text = "キャンセル";
            _cancelButton.DialogResult = DialogResult.Cancel;
            _responseTextBox.SetBounds(12, 96, 336, 20);

            this.Controls.AddRange(new Control[] { _promptLabel, _responseTextBox, _okButton, _cancelButton });
            this.AcceptButton = _okButton;
            this.CancelButton = _cancelButton;
        }

        /// <summary>
        /// 表示するメッセージ
        /// </summary>
        public string Prompt
        {
            get { return _promptLabel.Text; }
            set { _promptLabel.Text = value; }
        }

        /// <summary>
        /// 入力された文字列
        /// </summary>
        public string Response
        {
            get { return _responseTextBox.Text; }
            set { _responseTextBox.Text = value; }
        }

        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
        {
            // A place given before the form is shown (Left/Top) replaces the centred start.
            if (!this.IsHandleCreated && (specified & BoundsSpecified.Location) != 0)
            {
                // Without Manual, CenterScreen would recompute the position when the form is shown
                // and discard the given coordinates.
                this.StartPosition = FormStartPosition.Manual;
            }
            base.SetBoundsCore(x, y, width, height, specified);
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            // This is done in OnShown because focus cannot move to the box before the form is
            // visible.
            _responseTextBox.SelectAll();
            _responseTextBox.Focus();
        }
    }
}
