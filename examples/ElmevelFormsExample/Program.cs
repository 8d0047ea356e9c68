/*
 * Opens one right-to-left window for trying the message box and the key-active controls by hand.
 * Each button runs a function that shows a dialog and returns its result, and addButton writes
 * that result into lblResult. The time picker also writes into lblResult whenever its
 * ElmevelChanged fires. The controls sit in a two-column table of caption and control, one row for
 * each addControl call.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using BrireLor;
using DalsaZo;

namespace ElmevelFormsExample
{
    /// <summary>
    /// One window: buttons that show the message box in its kinds, and one of each key-active control.
    /// </summary>
    public class MainForm : Form
    {
        /// <summary>
        /// Both are docked to the top. Because they are added to Controls after the table,
        /// pnlButtons ends up highest, then lblResult, then the control table.
        /// </summary>
        private readonly FlowLayoutPanel pnlButtons = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 40 };
        private readonly Label lblResult = new Label { Dock = DockStyle.Top, Height = 24 };

        public MainForm()
        {
            Text = "Elmevel";
            RightToLeft = RightToLeft.Yes;
            ClientSize = new Size(560, 330);
            StartPosition = FormStartPosition.CenterScreen;

            // --- 006: the message box ---
            addButton("پیام ساده", () => LMessageBoxPro.show("یک پیام ساده"));
            // Each overload returns a value that addButton shows in lblResult, so the button
            // pressed in the box can be seen.
            addButton("تایید", () => LMessageBoxPro.show("اطلاعات ذخیره شد", "ذخیره", LMessageBoxPro.buttonType.OK, LMessageBoxPro.iconType.INFORMATION));
            addButton("بستن", () => LMessageBoxPro.show("فضای دیسک کم است", "هشدار", LMessageBoxPro.buttonType.CLOSE, LMessageBoxPro.iconType.WARNING));
            addButton("بله / خیر", () => LMessageBoxPro.show("این کارمند حذف شود؟", "حذف", LMessageBoxPro.buttonType.YES_NO, LMessageBoxPro.iconType.QUESTION));
            addButton("با جزییات", () => LMessageBoxPro.show("پشتیبان گیری انجام نشد", "خطا", "Access to the path 'back' is denied.",
                LMessageBoxPro.buttonType.OK, LMessageBoxPro.iconType.ERROR));

            // --- 008: one of each key-active control; Enter and Page Down move on, Page Up back ---
            TableLayoutPanel tblControls = new TableLayoutPanel { Dock = DockStyle.Top, AutoSize = true, ColumnCount = 2, Padding = new Padding(8) };
            PersianCalendar ps = new PersianCalendar();
            ElmevelKeyActiveComboBox cboDepartment = new ElmevelKeyActiveComboBox();
            cboDepartment.Items.AddRange(new object[] { "اداری", "فنی", "مالی" });
            // Starts at the current time as "HH:mm"; its change event shows the new time in
            // lblResult.
            ElmevelKeyActiveTimePicker timTime = new ElmevelKeyActiveTimePicker { ElmevelTime = DateTime.Now.ToString("HH:mm") };
            timTime.ElmevelChanged += (sender, e) => lblResult.Text = "ساعت: " + timTime.ElmevelTime;
            addControl(tblControls, "نام", new ElmevelKeyActiveTextBox());
            addControl(tblControls, "واحد", cboDepartment);
            // Mono's NumericUpDown paints no text while its RightToLeft is Yes (inherited from the window).
            addControl(tblControls, "تعداد", new ElmevelKeyActiveNumericUpDown { RightToLeft = RightToLeft.No });
            // Today's Persian date, written as year/month/day with no zero padding.
            addControl(tblControls, "تاریخ", new ElmevelKeyActiveDatePicker { ElmevelDate = string.Format("{0}/{1}/{2}", ps.GetYear(DateTime.Now), ps.GetMonth(DateTime.Now), ps.GetDayOfMonth(DateTime.Now)) });
            addControl(tblControls, "ساعت", timTime);
            // Builds the dialog directly so it can set the message and a 3000 ms interval on
            // timerAutoClose before showing it. The using block disposes the dialog once
            // ShowDialog returns, and the DialogResult becomes the button's result.
            addButton("پیام خودکار", () =>
            {
                using (frmElmevelMessageDialog dialog = new frmElmevelMessageDialog())
                {
                    dialog.lblMainMessage.Text = "این پیام پس از سه ثانیه بسته می شود";
                    dialog.timerAutoClose.Interval = 3000;
                    return dialog.ShowDialog(this);
                }
            });

            // Order matters for docking, because the top-docked control added last sits highest.
            Controls.Add(tblControls);
            Controls.Add(lblResult);
            Controls.Add(pnlButtons);
        }

        private void addButton(string text, Func<object> show)
        {
            Button cmd = new Button { Text = text, AutoSize = true };
            // show runs on every click and its result is appended to the caption; a null result
            // adds nothing.
            cmd.Click += (sender, e) => lblResult.Text = "نتیجه: " + show();
            pnlButtons.Controls.Add(cmd);
        }

        private static void addControl(TableLayoutPanel table, string caption, Control control)
        {
            // Each row holds two controls, a caption and a control, so half the count is the next
            // free row. After two calls there are four controls, so the third call lands on row 2.
            int row = table.Controls.Count / 2;
            table.Controls.Add(new Label { Text = caption, AutoSize = true, Anchor = AnchorStyles.Right }, 0, row);
            control.Width = 160;
            table.Controls.Add(control, 1, row);
        }

        /// <summary>
        /// Windows Forms dialogs need a single-threaded apartment. Visual styles are turned on
        /// before the first form is made.
        /// </summary>
        [STAThread]
        public static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new MainForm());
        }
    }
}
