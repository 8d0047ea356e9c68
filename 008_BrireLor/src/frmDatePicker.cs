/*
 * Shows one Persian month as a grid of day buttons and lets the user pick a day. The caller sets
 * ElmevelDate, which parses year, month and day into the three fields and draws that month. The
 * arrow buttons move the month and redraw it. A click on a day stores that day, sets OK and
 * closes, so the caller reads ElmevelDate after ShowDialog. Escape closes with Cancel and leaves
 * the fields as they were.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace BrireLor
{
    /// <summary>
    /// Pop-up month calendar of Persian dates. A click on a day sets ElmevelDate and closes with OK;
    /// Escape closes with Cancel.
    /// </summary>
    public class frmDatePicker : Form
    {
        private static readonly string[] MonthNames = { "فروردین", "اردیبهشت", "خرداد", "تیر", "مرداد", "شهریور",
                                                        "مهر", "آبان", "آذر", "دی", "بهمن", "اسفند" };
        // Saturday first.
        private static readonly string[] DayNames = { "ش", "ی", "د", "س", "چ", "پ", "ج" };

        /// <summary>
        /// Used by showMonth and the arrow handlers for weekdays and month lengths.
        /// </summary>
        private readonly PersianCalendar _ps = new PersianCalendar();
        /// <summary>
        /// The month on screen and the chosen day; the arrow handlers keep _day within the length
        /// of the month they move to.
        /// </summary>
        private int _year;
        private int _month;
        private int _day;

        public frmDatePicker()
        {
            InitializeComponent();
        }

        public string ElmevelDate
        {
            // Same form as ElmevelKeyActiveDatePicker.ElmevelDate: "yyyy/MM/dd".
            get { return string.Format("{0}/{1:D2}/{2:D2}", _year, _month, _day); }
            // Expects three parts separated by '/', and a part that does not parse leaves its
            // field at 0. Setting the value is what fills the grid, so it has to be set before the
            // form is shown.
            set
            {
                string[] values = value.Split('/');
                int.TryParse(values[0], out _year);
                int.TryParse(values[1], out _month);
                int.TryParse(values[2], out _day);
                showMonth();
            }
        }

        private void showMonth()
        {
            lblMonth.Text = string.Format("{0} {1}", MonthNames[_month - 1], _year);

            tblDays.SuspendLayout();
            // Disposing a child also removes it from the collection, so this loop ends once the
            // old header and day controls are gone.
            while (tblDays.Controls.Count > 0)
                tblDays.Controls[0].Dispose();

            for (int i = 0; i < 7; i++)
                tblDays.Controls.Add(new Label { Text = DayNames[i], Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter, ForeColor = SystemColors.GrayText }, i, 0);

            // DayOfWeek counts from Sunday; the columns count from Saturday.
            int column = ((int)_ps.GetDayOfWeek(_ps.ToDateTime(_year, _month, 1, 0, 0, 0, 0)) + 1) % 7;
            // Row 0 holds the weekday names, so days start on row 1. A 31-day month whose first
            // day is a Friday starts at column 6 and ends on row 6, the last of the table's seven
            // rows.
            int row = 1;
            for (int day = 1; day <= _ps.GetDaysInMonth(_year, _month); day++)
            {
                // Tag carries the day number that cmdDay_Click reads back.
                Button cmdDay = new Button { Text = day.ToString(), Tag = day, Dock = DockStyle.Fill, Margin = Padding.Empty, FlatStyle = FlatStyle.Flat };
                cmdDay.FlatAppearance.BorderSize = 0;
                if (day == _day)
                    cmdDay.BackColor = Color.LightSteelBlue;
                cmdDay.Click += new EventHandler(cmdDay_Click);
                tblDays.Controls.Add(cmdDay, column, row);
                // After the Friday column, the next day wraps to the Saturday column of the next
                // row.
                if (++column == 7)
                {
                    column = 0;
                    row++;
                }
            }
            tblDays.ResumeLayout();
        }

        private void cmdDay_Click(object sender, EventArgs e)
        {
            // Only the day comes from the click; year and month stay as shown.
            _day = (int)((Button)sender).Tag;
            DialogResult = DialogResult.OK;
            Close();
        }

        private void cmdNext_Click(object sender, EventArgs e)
        {
            if (_month == 12) { _month = 1; _year++; } else _month++;
            // Keeps the day inside the new month: day 31 of month 6 becomes 30 in month 7, which
            // has 30 days.
            _day = Math.Min(_day, _ps.GetDaysInMonth(_year, _month));
            showMonth();
        }

        private void cmdPrevious_Click(object sender, EventArgs e)
        {
            // Month 1 steps back to month 12 of the year before, whose length depends on the leap
            // year, so the day is clamped here as well.
            if (_month == 1) { _month = 12; _year--; } else _month--;
            _day = Math.Min(_day, _ps.GetDaysInMonth(_year, _month));
            showMonth();
        }

        private void frmDatePicker_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = DialogResult.Cancel;
                Close();
            }
        }

        #region Windows Form Designer generated code

        private System.Windows.Forms.Button cmdNext;
        private System.Windows.Forms.Button cmdPrevious;
        private System.Windows.Forms.Label lblMonth;
        private System.Windows.Forms.TableLayoutPanel tblDays;

        /// <summary>
        /// KeyPreview lets the form's KeyDown see Escape even while a day button has focus. Because
        /// RightToLeft is on, cmdNext sits at the left edge with the left arrow and cmdPrevious
        /// sits at the right.
        /// </summary>
        private void InitializeComponent()
        {
            this.cmdNext = new System.Windows.Forms.Button();
            this.cmdPrevious = new System.Windows.Forms.Button();
            this.lblMonth = new System.Windows.Forms.Label();
            this.tblDays = new System.Windows.Forms.TableLayoutPanel();
            this.SuspendLayout();
            // 
            // cmdNext
            // 
            this.cmdNext.Image = BrireLor.Properties.Resources._1leftarrow_32;
            this.cmdNext.Location = new System.Drawing.Point(2, 2);
            this.cmdNext.Name = "cmdNext";
            this.cmdNext.Size = new System.Drawing.Size(26, 24);
            this.cmdNext.TabStop = false;
            this.cmdNext.Click += new System.EventHandler(this.cmdNext_Click);
            // 
            // cmdPrevious
            // 
            this.cmdPrevious.Image = BrireLor.Properties.Resources._1rightarrow_32;
            this.cmdPrevious.Location = new System.Drawing.Point(192, 2);
            this.cmdPrevious.Name = "cmdPrevious";
            this.cmdPrevious.Size = new System.Drawing.Size(26, 24);
            this.cmdPrevious.TabStop = false;
            this.cmdPrevious.Click += new System.EventHandler(this.cmdPrevious_Click);
            // 
            // lblMonth
            // 
            this.lblMonth.Location = new System.Drawing.Point(30, 2);
            this.lblMonth.Name = "lblMonth";
            this.lblMonth.Size = new System.Drawing.Size(160, 24);
            this.lblMonth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tblDays
            // 
            this.tblDays.ColumnCount = 7;
            this.tblDays.RowCount = 7;
            for (int i = 0; i < 7; i++)
            {
                this.tblDays.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28F));
                this.tblDays.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28F));
            }
            this.tblDays.Location = new System.Drawing.Point(2, 28);
            this.tblDays.Name = "tblDays";
            this.tblDays.Size = new System.Drawing.Size(216, 168);
            // 
            // frmDatePicker
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.SystemColors.Window;
            this.ClientSize = new System.Drawing.Size(220, 198);
            this.Controls.Add(this.tblDays);
            this.Controls.Add(this.lblMonth);
            this.Controls.Add(this.cmdPrevious);
            this.Controls.Add(this.cmdNext);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.ControlBox = false;
            this.KeyPreview = true;
            this.Name = "frmDatePicker";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmDatePicker_KeyDown);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
