/*
 * Tests the key-active text box, combo box, numeric up-down, date picker and time picker, plus the
 * auto-closing message dialog. It raises their protected handlers through reflection and feeds
 * key-down messages the way the message loop would. Each test builds its controls on a host form
 * that Dispose tears down. The date and time tests type digits field by field and check the
 * formatted value after clamping, wraparound and restarts. The last test builds controls in a
 * separate AppDomain and reads a summary string back through domain data.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BrireLor;
using Xunit;
using static ElmevelTests.WinFormsHelpers;

namespace ElmevelTests
{
    public class KeyActiveControlsTests : IDisposable
    {
        /// <summary>
        /// xUnit makes a new instance for each test, so every test gets its own host form.
        /// </summary>
        private readonly Form _host = new Form();

        /// <summary>
        /// Showing the host gives the control a parent window and a handle before keys or clicks
        /// reach it.
        /// </summary>
        private T hosted<T>(T control) where T : Control
        {
            _host.Controls.Add(control);
            _host.Show();
            return control;
        }

        public void Dispose()
        {
            _host.Dispose();
        }

        /// <summary>
        /// Raises OnKeyDown directly and reports whether the control set SuppressKeyPress, which is
        /// how it claims a key.
        /// </summary>
        private static bool suppressed(Control control, Keys key)
        {
            KeyEventArgs e = new KeyEventArgs(key);
            Call(control, "OnKeyDown", e);
            return e.SuppressKeyPress;
        }

        [Fact]
        public void EnterAndPageKeys_AreTakenOnlyWhileEnabled()
        {
            // The loop variable is dynamic because the three controls share no type that declares
            // the two flags.
            foreach (dynamic control in new Control[] { new ElmevelKeyActiveTextBox(), new ElmevelKeyActiveComboBox(), new ElmevelKeyActiveNumericUpDown() })
            {
                Assert.True(suppressed(control, Keys.Return));
                Assert.True(suppressed(control, Keys.PageDown));
                Assert.True(suppressed(control, Keys.PageUp));
                // An ordinary letter is never claimed, even while both flags are on.
                Assert.False(suppressed(control, Keys.A));
                // Once both flags are cleared, Return and both page keys pass through unclaimed.
                control.ElmevelEnterEnabled = false;
                control.ElmevelPageUpPageDownEnabled = false;
                Assert.False(suppressed(control, Keys.Return));
                Assert.False(suppressed(control, Keys.PageDown));
                Assert.False(suppressed(control, Keys.PageUp));
            }
        }

        [Fact]
        public void NumericUpDown_SelectsItsTextOnEntry()
        {
            ElmevelKeyActiveNumericUpDown number = hosted(new ElmevelKeyActiveNumericUpDown { Maximum = 1000, Value = 123 });
            TextBox text = (TextBox)Find(number, c => c is TextBox);
            // The selection is cleared first, so a length of 3 (all of "123") can only come from
            // OnEnter.
            text.Select(0, 0);
            Call(number, "OnEnter", EventArgs.Empty);
            Assert.Equal(3, text.SelectionLength);
        }

        [Fact]
        public void DatePicker_TakesDigitsAndArrowsWithinRange()
        {
            ElmevelKeyActiveDatePicker picker = hosted(new ElmevelKeyActiveDatePicker { ElmevelDate = "1400/07/31" });
            // The test expects day 31 to clamp to 30, the length of the seventh month.
            Assert.Equal("1400/07/30", picker.ElmevelDate);

            Call(picker, "OnEnter", EventArgs.Empty);
            // Digits fill day, month and then year: 2,5 gives 25, 0,8 gives 08 and 1,4,0,3 gives
            // 1403. A numpad digit counts like a top-row digit.
            Press(picker, Keys.D2, Keys.D5, Keys.D0, Keys.D8, Keys.D1, Keys.D4, Keys.D0, Keys.NumPad3);
            Assert.Equal("1403/08/25", picker.ElmevelDate);

            picker.ElmevelDay = 1;
            // Down on day 1 is expected to wrap to 30, the last day of month 08; Up then wraps
            // back to 01.
            Press(picker, Keys.Down);
            Assert.Equal("1403/08/30", picker.ElmevelDate);
            Press(picker, Keys.Up);
            Assert.Equal("1403/08/01", picker.ElmevelDate);
            Press(picker, Keys.Right);
            picker.ElmevelYear = 1450;
            // After Right, Up on the year 1450 is expected to wrap round to 1300.
            Press(picker, Keys.Up);
            Assert.Equal("1300/08/01", picker.ElmevelDate);
        }

        private static void clickField(Control picker, string rectangle)
        {
            // Refresh repaints synchronously before the private rectangle field is read.
            picker.Refresh();
            Rectangle field = Field<Rectangle>(picker, rectangle);
            // The press lands at the centre of the named field's rectangle.
            Call(picker, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, field.X + field.Width / 2, field.Y + field.Height / 2, 0));
        }

        [Fact]
        public void DatePicker_AClickBackOnAFieldStartsItAfresh()
        {
            ElmevelKeyActiveDatePicker picker = hosted(new ElmevelKeyActiveDatePicker { ElmevelDate = "1403/08/25" });
            Call(picker, "OnEnter", EventArgs.Empty);
            Press(picker, Keys.D2, Keys.D5, Keys.D0, Keys.D7);
            // Without the click, 0,9 would carry on from the 0,7 already typed into the month. The
            // click restarts it, so the month becomes 09 and the year stays 1403.
            clickField(picker, "_monthrect");
            Press(picker, Keys.D0, Keys.D9);
            Assert.Equal("1403/09/25", picker.ElmevelDate);
        }

        [Fact]
        public void DatePicker_CalendarButtonOpensTheMonthAndTakesThePickedDay()
        {
            ElmevelKeyActiveDatePicker picker = hosted(new ElmevelKeyActiveDatePicker { ElmevelDate = "1403/12/25" });
            // Single also checks that exactly one calendar form is open.
            Call(Find(picker, c => c is Button), "OnClick", EventArgs.Empty);
            frmDatePicker calendar = Application.OpenForms.OfType<frmDatePicker>().Single();
            Assert.Equal("1403/12/25", calendar.ElmevelDate);
            TableLayoutPanel days = Field<TableLayoutPanel>(calendar, "tblDays");
            Assert.Equal(new TableLayoutPanelCellPosition(0, 0), days.GetCellPosition(Find(days, c => c.Text == "ش")));
            // 1 Esfand 1403 is a Wednesday, the fifth column; 1403 is a leap year.
            Assert.Equal(new TableLayoutPanelCellPosition(4, 1), days.GetCellPosition(Find(days, c => c.Text == "1")));
            // Day 30 must be offered for this month.
            Assert.NotNull(Find(calendar, c => c.Text == "30"));

            // Next moves from month 12 of 1403 to month 1 of 1404.
            Field<Button>(calendar, "cmdNext").PerformClick();
            Assert.Equal("فروردین 1404", Field<Label>(calendar, "lblMonth").Text);
            ((Button)Find(calendar, c => c.Text == "9")).PerformClick();
            Assert.Equal("1404/01/09", picker.ElmevelDate);
            // Picking a day is expected to close the calendar form.
            Assert.Empty(Application.OpenForms.OfType<frmDatePicker>());
        }

        [Fact]
        public void TimePicker_TakesDigitsWithinRangeAndTellsEachChange()
        {
            ElmevelKeyActiveTimePicker picker = hosted(new ElmevelKeyActiveTimePicker { ElmevelTime = "7:5" });
            // A short "7:5" is expected to come back zero-padded.
            Assert.Equal("07:05", picker.ElmevelTime);
            int changes = 0;
            picker.ElmevelChanged += (sender, e) => changes++;

            Call(picker, "OnEnter", EventArgs.Empty);
            // Minutes fill first, then hours: 4,2 gives minute 42 and 1,4 gives hour 14. Each
            // digit raises ElmevelChanged once, hence 4.
            Press(picker, Keys.D4, Keys.D2, Keys.D1, Keys.D4);
            Assert.Equal("14:42", picker.ElmevelTime);
            Assert.Equal(4, changes);
            // Entry has wrapped back to minutes; 7,8 forms 78, which is expected to clamp to 59.
            Press(picker, Keys.D7);
            Press(picker, Keys.D8);
            Assert.Equal("14:59", picker.ElmevelTime);
            // After two minute digits the hour field is active, so Up raises 14 to 15.
            Press(picker, Keys.Up);
            Assert.Equal("15:59", picker.ElmevelTime);

            picker.ElmevelMaxHours = 10;
            // With the maximum at 10, setting hour 15 is expected to clamp to 10.
            picker.ElmevelHoure = 15;
            Assert.Equal("10:59", picker.ElmevelTime);
        }

        [Fact]
        public void TimePicker_ArrowsOrAClickBackOnAFieldStartItAfresh()
        {
            ElmevelKeyActiveTimePicker picker = hosted(new ElmevelKeyActiveTimePicker { ElmevelTime = "14:30" });
            Call(picker, "OnEnter", EventArgs.Empty);
            // After this arrow sequence the hour field is active and restarted, so 1,0 replaces 14
            // with 10.
            Press(picker, Keys.Left, Keys.Right, Keys.Right, Keys.D1, Keys.D0);
            Assert.Equal("10:30", picker.ElmevelTime);

            Press(picker, Keys.D4, Keys.D5);
            // After the hour, 4,5 went into minutes. The click restarts that field, so 1,2 gives
            // 12 instead of continuing from 45.
            clickField(picker, "_minuterect");
            Press(picker, Keys.D1, Keys.D2);
            Assert.Equal("10:12", picker.ElmevelTime);
        }

        [Fact]
        public void TimePicker_SpinButtonRepeatsWhileHeld()
        {
            ElmevelKeyActiveTimePicker picker = hosted(new ElmevelKeyActiveTimePicker { ElmevelTime = "00:00" });
            Button up = Field<Button>(picker, "btnUp");
            Assert.Equal(new Rectangle(2, 2, 16, 9), up.Bounds);
            // The release can only fire while OnMouseDown is still running, so the handler must
            // pump messages until mouse-up. Otherwise the timer is disposed before it ticks.
            using (Timer release = new Timer { Interval = 500 })
            {
                release.Tick += (sender, e) => Call(up, "OnMouseUp", new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
                release.Start();
                Call(up, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
            }
            // Half a second of holding is expected to repeat the step between 2 and 6 times.
            Assert.InRange(picker.ElmevelMinute, 2, 6);
            Call(Field<Button>(picker, "btnDown"), "OnMouseUp", new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
        }

        [Fact]
        public void MessageDialog_ClosesItselfAfterItsInterval()
        {
            using (frmElmevelMessageDialog dialog = new frmElmevelMessageDialog())
            {
                // ShowDialog blocks until the auto-close timer ends it, so the elapsed time is at
                // least about 300 ms.
                dialog.timerAutoClose.Interval = 300;
                Stopwatch watch = Stopwatch.StartNew();
                Assert.Equal(DialogResult.OK, dialog.ShowDialog());
                Assert.InRange(watch.ElapsedMilliseconds, 250, 5000);
            }
            using (frmElmevelMessageDialog dialog = new frmElmevelMessageDialog())
            {
                // Here the interval is left unchanged, the form is still visible after 300 ms of
                // pumping, and Close without a set result returns Cancel.
                Assert.Equal(DialogResult.Cancel, WhileShown(() => dialog.ShowDialog(), shown =>
                {
                    Stopwatch watch = Stopwatch.StartNew();
                    while (watch.ElapsedMilliseconds < 300)
                        Application.DoEvents();
                    Assert.True(shown.Visible);
                    shown.Close();
                }));
            }
        }

        [Fact]
        public void OutsideAnElmevelProgram_ControlsStayPlain()
        {
            // The new domain copies only the setup information, so the constructors run apart from
            // this domain's state.
            AppDomain plain = AppDomain.CreateDomain("Plain", null, AppDomain.CurrentDomain.SetupInformation);
            try
            {
                plain.DoCallBack(makeControls);
                // Expected: both flags off, no child controls in either picker, and IsInDesignMode
                // false.
                Assert.Equal("False False False 0 0 False", plain.GetData("controls"));
            }
            finally
            {
                AppDomain.Unload(plain);
            }
        }

        /// <summary>
        /// Static, so DoCallBack can run it without the test instance crossing the domain boundary.
        /// The result comes back as a string through SetData.
        /// </summary>
        private static void makeControls()
        {
            AppDomain.CurrentDomain.SetData("controls", string.Join(" ", new ElmevelKeyActiveTextBox().ElmevelEnterEnabled,
                new ElmevelKeyActiveComboBox().ElmevelPageUpPageDownEnabled, new ElmevelKeyActiveNumericUpDown().ElmevelEnterEnabled,
                new ElmevelKeyActiveDatePicker().Controls.Count, new ElmevelKeyActiveTimePicker().Controls.Count, ElmevelProperties.IsInDesignMode()));
        }
    }
}
