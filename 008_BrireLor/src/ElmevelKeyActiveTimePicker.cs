/*
 * Provides an hour-and-minute entry control that is drawn by hand. The Paint handler lays out
 * hour, colon and minute from the right edge and records the hour and minute rectangles, which the
 * MouseDown handler uses to pick the active field. Keys are handled inside IsInputKey, which
 * switches fields, steps values through doUpDownKey, builds values digit by digit through
 * doDigitKey, or moves focus with SendKeys. Two spin buttons drive doUpDownKey in a repeat loop
 * while they are held. _selectedItem says which field is active, and _oldSelectedItem says whether
 * the next digit starts that field afresh. Most value changes go through clamping setters, which
 * repaint and raise ElmevelChanged unless _flgRefreshUI is off; in that case the caller raises one
 * event itself.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;

namespace BrireLor
{
    /// <summary>
    /// Field entry runs minute first, then hour, then back to minute. Return on the hour field tabs
    /// out of the control.
    /// </summary>
    public class ElmevelKeyActiveTimePicker : UserControl
    {
        #region SpinButton

        /// <summary>
        /// The button is made non-selectable and left out of the tab order, so clicking it leaves
        /// focus, and with it the selected field, on the picker.
        /// </summary>
        private class SpinButton : Button
        {
            public SpinButton()
            {
                this.SetStyle(ControlStyles.Selectable, false);
                this.TabStop = false;
                this.FlatStyle = FlatStyle.Flat;
                this.FlatAppearance.BorderSize = 1;
                this.FlatAppearance.BorderColor = SystemColors.ControlDark;
                this.FlatAppearance.MouseOverBackColor = Color.LightBlue;
                this.FlatAppearance.MouseDownBackColor = Color.LightSteelBlue;
            }
        }

        #endregion

        /// <summary>
        /// Arithmetic on these values relies on their order None = 0, Hour = 1, Minute = 2: the
        /// Right key adds one and goNextField subtracts one.
        /// </summary>
        private enum SelectedItems
        { None, Hour, Minute };

        #region variables

        private Rectangle _hourrect;
        private Rectangle _minuterect;
        private SpinButton btnUp;
        private SpinButton btnDown;

        /// <summary>
        /// While this is false, the hour and minute setters store the clamped value but neither
        /// repaint nor raise ElmevelChanged. elmevelSetTime and doDigitKey turn it off so that they
        /// raise a single event at the end.
        /// </summary>
        private bool _flgRefreshUI = true;
        private Brush _selectedBrush = SystemBrushes.Highlight;
        private Brush _normalBrush = SystemBrushes.Window;
        private Brush _disabledBrush = SystemBrushes.Control;
        private Brush _normalBrushText = SystemBrushes.WindowText;
        private Brush _disabledBrushText = SystemBrushes.GrayText;
        private Brush _selectedBrushText = SystemBrushes.HighlightText;

        private int _hour = 0;
        private int _minute = 0;
        private SelectedItems _selectedItem = SelectedItems.None;
        /// <summary>
        /// When this differs from _selectedItem, the next digit typed starts the field afresh
        /// instead of being appended. doDigitKey sets it equal to _selectedItem after the first
        /// digit.
        /// </summary>
        private SelectedItems _oldSelectedItem = SelectedItems.None;

        /// <summary>
        /// Shared by the spin-button MouseDown loops and by the MouseUp and MouseCaptureChanged
        /// handlers, which clear it to end the loop.
        /// </summary>
        private bool flagMouseDown = false;

        private IContainer components = null;

        #endregion variables

        #region elmevel properties

        [Category("ElmevelProperties")]
        public event EventHandler ElmevelChanged;

        [Category("ElmevelProperties")]
        public int ElmevelMaxHours { get; set; }

        [Category("ElmevelProperties")]
        public string ElmevelTime
        {
            get
            {
                // D2 pads each part to at least two digits, so 7 hours and 5 minutes reads 07:05.
                // With ElmevelMaxHours above 99 the hour can be longer.
                return string.Format("{0:D2}:{1:D2}", this.ElmevelHoure, this.ElmevelMinute);
            }

            set
            {
                // Split yields at least one part. A part that fails to parse leaves its value at
                // 0, so "7:5" gives 07:05, "7" gives 07:00 and "x:30" gives 00:30. Both values go
                // through elmevelSetTime, which clamps them and raises one event.
                string[] parts = value.Split(':');
                int h = 0;
                int m = 0;

                int.TryParse(parts[0], out h);
                if (parts.Length > 1)
                    int.TryParse(parts[1], out m);

                this.elmevelSetTime(h, m);
            }
        }

        [Category("ElmevelProperties")]
        public int ElmevelHoure
        {
            get
            {
                return _hour;
            }
            set
            {
                // The hour is clamped to the range 0 through ElmevelMaxHours. Lowering
                // ElmevelMaxHours later does not re-clamp a value that is already stored.
                if (value < 0)
                    _hour = 0;
                else
                    if (value > ElmevelMaxHours)
                    _hour = ElmevelMaxHours;
                else
                    _hour = value;

                if (_flgRefreshUI)
                {
                    this.Invalidate();

                    OnElmevelChangedEvent();
                }
            }
        }

        [Category("ElmevelProperties")]
        public int ElmevelMinute
        {
            get
            {
                return _minute;
            }
            set
            {
                // Minutes are clamped to 0 through 59, so setting 75 stores 59 rather than
                // carrying into the hour.
                if (value < 0)
                    _minute = 0;
                else
                    if (value > 59)
                    _minute = 59;
                else
                    _minute = value;

                if (_flgRefreshUI)
                {
                    this.Invalidate();

                    OnElmevelChangedEvent();
                }
            }
        }

        /// <summary>
        /// When this is off, IsInputKey leaves Return to base.IsInputKey.
        /// </summary>
        [Category("ElmevelProperties")]
        public bool ElmevelEnterEnabled { get; set; }

        /// <summary>
        /// When this is off, IsInputKey leaves Page Up and Page Down to base.IsInputKey.
        /// </summary>
        [Category("ElmevelProperties")]
        public bool ElmevelPageUpPageDownEnabled { get; set; }

        #endregion elmevel properties

        #region constructor

        public ElmevelKeyActiveTimePicker()
        {
            // Outside design mode, the constructor returns early unless the app domain's friendly
            // name starts with ELMEVEL. In that case InitializeComponent never runs and btnUp
            // stays null.
            if (!ElmevelProperties.IsInDesignMode())
            {
                if (!(AppDomain.CurrentDomain.FriendlyName.ToUpper().IndexOf("ELMEVEL") == 0))
                    return;
            }

            InitializeComponent();

            this.DoubleBuffered = true;
            
            // These defaults are set only when the constructor runs past the early return;
            // otherwise ElmevelMaxHours stays 0.
            this.ElmevelMaxHours = 23;
            this.ElmevelEnterEnabled = true;
            this.ElmevelPageUpPageDownEnabled = true;

            //Create ScrollButtons

            this.btnUp = new SpinButton();
            this.btnUp.Image = BrireLor.Properties.Resources.up;
            this.btnUp.MouseDown += new MouseEventHandler(btnUp_MouseDown);
            this.btnUp.MouseUp += new MouseEventHandler(btns_MouseUp);
            this.btnUp.MouseCaptureChanged += new EventHandler(btns_MouseCaptureChanged);
            this.Controls.Add(btnUp);

            this.btnDown = new SpinButton();
            this.btnDown.Width = btnUp.Width;
            this.btnDown.Image = BrireLor.Properties.Resources.down;
            this.btnDown.MouseDown += new MouseEventHandler(btnDown_MouseDown);
            this.btnDown.MouseUp += new MouseEventHandler(btns_MouseUp);
            this.btnDown.MouseCaptureChanged += new EventHandler(btns_MouseCaptureChanged);
            this.Controls.Add(btnDown);

            // The size was set before the buttons existed, so they are laid out once here.
            ElmevelTimePicker_Resize(this, EventArgs.Empty);
        }

        #endregion constructor

        #region public functions

        /// <summary>
        /// Both fields are set with per-field repaint and events off, so listeners see one
        /// ElmevelChanged after both values are in place, never one with a new hour and the old
        /// minute. Each value is still clamped by its setter.
        /// </summary>
        public void elmevelSetTime(int inHoure, int inMinute)
        {
            _flgRefreshUI = false;
            this.ElmevelHoure = inHoure;
            this.ElmevelMinute = inMinute;
            _flgRefreshUI = true;

            this.Invalidate();

            OnElmevelChangedEvent();
        }

        #endregion public functions

        #region eventhandlers

        private void OnElmevelChangedEvent()
        {
            // Handlers receive null as the event args.
            if (this.ElmevelChanged != null)
                this.ElmevelChanged(this, null);
        }

        private void btns_MouseUp(object sender, MouseEventArgs e)
        {
            this.flagMouseDown = false;
        }

        /// <summary>
        /// Capture lost while a button is held (another window took it) brings no MouseUp.
        /// </summary>
        private void btns_MouseCaptureChanged(object sender, EventArgs e)
        {
            this.flagMouseDown = false;
        }

        private void btnDown_MouseDown(object sender, MouseEventArgs e)
        {
            int sleep;
            // If the picker was not focused, selecting it runs the Enter handler, which selects
            // Minute, so the first click steps the minutes. The buttons cannot take focus
            // themselves, so focus stays on the picker during the loop.
            if (!this.Focused)
                this.Select();

            flagMouseDown = true;

            sleep = 250;

            // This loop repeats while the button is held. DoEvents lets the MouseUp or
            // MouseCaptureChanged handler clear flagMouseDown. The first repeat comes after 250 ms and each later one after 100 ms.
            while (flagMouseDown)
            {
                this.doUpDownKey(Keys.Down);

                Application.DoEvents();

                if (flagMouseDown)
                    Thread.Sleep(sleep);
                else
                    break;

                Application.DoEvents();

                sleep = 100;
            }
        }

        private void btnUp_MouseDown(object sender, MouseEventArgs e)
        {
            int sleep;
            if (!this.Focused)
                this.Select();

            flagMouseDown = true;

            sleep = 250;

            // Same repeat loop as btnDown_MouseDown, stepping the selected field up instead of
            // down.
            while (flagMouseDown)
            {
                this.doUpDownKey(Keys.Up);

                Application.DoEvents();

                if (flagMouseDown)
                    Thread.Sleep(sleep);
                else
                    break;

                Application.DoEvents();

                sleep = 100;
            }
        }

        /// <summary>
        /// Pulls the raw fields back into range without going through the setters, so nothing is
        /// repainted or raised here. IsInputKey repaints after calling it.
        /// </summary>
        private void checkValues()
        {
            if (_hour < 0)
                _hour = 0;
            else
            {
                if (_hour > ElmevelMaxHours)
                    _hour = ElmevelMaxHours;
            }

            if (_minute < 0)
                _minute = 0;
            else
            {
                if (_minute > 59)
                    _minute = 59;
            }
        }

        /// <summary>
        /// Toggles between the two fields. Minute goes to Hour with _oldSelectedItem set to Minute,
        /// so the first hour digit replaces the old hour. Hour goes to Minute with _oldSelectedItem
        /// cleared, so the first minute digit also starts fresh.
        /// </summary>
        private void goNextField()
        {
            if (_selectedItem != SelectedItems.Hour)
            {
                _oldSelectedItem = _selectedItem;
                _selectedItem = _selectedItem - 1;
            }
            else
            {
                _oldSelectedItem = SelectedItems.None;
                _selectedItem = SelectedItems.Minute;
            }
        }

        /// <summary>
        /// Mono asks IsInputKey a second time for the same key after PreProcessMessage has asked;
        /// .NET asks no more once the answer was yes. So a key is acted on once a message.
        /// </summary>
        private bool _keyTaken;

        /// <summary>
        /// This runs before the key reaches IsInputKey, so clearing the flag here lets the first
        /// IsInputKey call for each message act.
        /// </summary>
        public override bool PreProcessMessage(ref Message msg)
        {
            _keyTaken = false;
            return base.PreProcessMessage(ref msg);
        }

        /// <summary>
        /// All key handling happens here rather than in a KeyDown handler. A true result makes the
        /// key count as input, so dialog navigation does not take it. A key that is not handled
        /// goes to base.IsInputKey without a repaint and without setting _keyTaken.
        /// </summary>
        protected override bool IsInputKey(Keys keyData)
        {
            if (_keyTaken)
                return true;
            switch (keyData)
            {
                case Keys.Left:
                    goNextField();
                    checkValues();
                    break;

                case Keys.Right:
                    // Right steps from None to Hour and from Hour to Minute, and wraps from Minute
                    // back to Hour.
                    if (_selectedItem != SelectedItems.Minute)
                    {
                        _oldSelectedItem = _selectedItem;
                        _selectedItem = _selectedItem + 1;
                    }
                    else
                    {
                        _oldSelectedItem = _selectedItem;
                        _selectedItem = SelectedItems.Hour;
                    }
                    checkValues();
                    break;

                case Keys.Up:
                    doUpDownKey(Keys.Up);
                    break;

                case Keys.Down:
                    this.doUpDownKey(Keys.Down);
                    break;

                // Return on Minute commits it and moves to Hour. On Hour it sends Tab, so focus
                // leaves the picker.
                case Keys.Return:
                    if (ElmevelEnterEnabled)
                    {
                        if (this._selectedItem != SelectedItems.Hour)
                        {
                            checkValues();
                            goNextField();
                        }
                        else
                            SendKeys.Send("{TAB}");
                    }
                    else
                        return base.IsInputKey(keyData);
                    break;

                // Page Down sends Tab and Page Up sends Shift+Tab (the + prefix in SendKeys),
                // moving focus to the next or previous control.
                case Keys.Next:
                    if (ElmevelPageUpPageDownEnabled)
                    {
                        SendKeys.Send("{TAB}");
                    }
                    else
                        return base.IsInputKey(keyData);
                    break;

                case Keys.Prior:
                    if (ElmevelPageUpPageDownEnabled)
                    {
                        SendKeys.Send("+{TAB}");
                    }
                    else
                        return base.IsInputKey(keyData);
                    break;

                default:
                    if (!doDigitKey(keyData))
                        return base.IsInputKey(keyData);
                    break;
            }

            // Handled keys repaint and mark the message as taken, so a repeated query for the same
            // message does not act a second time.
            this.Invalidate();

            _keyTaken = true;
            return true;
        }

        private bool doDigitKey(Keys keyData)
        {
            // Digits are read from the Keys name: D5 gives 5 and NumPad7 gives 7. A
            // single-character name such as A is rejected at once. A name with modifiers, such as
            // "D5, Shift", or a key such as Delete whose name contains D fails to parse, so the
            // key is not handled.
            string textKeyData = keyData.ToString();
            if (textKeyData.Length < 2) return false;

            int digit = -1;

            if (textKeyData.IndexOf("NumPad") > -1)
            {
                if (!int.TryParse(textKeyData.Replace("NumPad", ""), out digit))
                    return false;
            }

            if (textKeyData.IndexOf("D") > -1)
            {
                if (!int.TryParse(textKeyData.Replace("D", ""), out digit))
                    return false;
            }

            if (digit == -1) return false;

            // The setters called below store clamped values without events. One ElmevelChanged is
            // raised at the end, even when no field is selected and nothing changed.
            _flgRefreshUI = false;

            switch (_selectedItem)
            {
                case SelectedItems.Minute:
                    // Typing 7 then 8 into Minute: the 7 is stored raw and left pending. The 8
                    // gives 78, which the setter clamps to 59, and the selection moves to Hour.
                    if (_oldSelectedItem != _selectedItem)
                    {
                        _minute = digit;
                        _oldSelectedItem = _selectedItem;
                    }
                    else
                    {
                        _minute = (_minute * 10) + digit;
                        this.ElmevelMinute = _minute;
                        goNextField();
                    }
                    break;

                case SelectedItems.Hour:
                    if (_oldSelectedItem != _selectedItem)
                    {
                        // The first digit in a freshly entered hour field discards the old hour.
                        _hour = 0;
                        _oldSelectedItem = _selectedItem;
                    }

                    _hour = (_hour * 10) + digit;
                    // An hour is committed once it has as many digits as ElmevelMaxHours. With
                    // the maximum at 23, typing 1 leaves 1 pending, and then 4 commits 14. Typing
                    // 3 then 5 gives 35, which the setter clamps to 23. Either way the focus then
                    // moves to Minute.
                    if (_hour.ToString().Length >= this.ElmevelMaxHours.ToString().Length)
                    {
                        this.ElmevelHoure = _hour;
                        goNextField();
                    }
                    break;
            }

            _flgRefreshUI = true;
            OnElmevelChangedEvent();

            return true;
        }

        /// <summary>
        /// Steps the selected field by one and wraps: minute 59 up gives 0, and 0 down gives 59,
        /// while the hour wraps between 0 and ElmevelMaxHours. Changes go through the setters, so
        /// each step repaints and raises ElmevelChanged. With no field selected, nothing changes.
        /// </summary>
        private void doUpDownKey(Keys inKey)
        {
            switch (this._selectedItem)
            {
                case SelectedItems.Minute:
                    if (inKey == Keys.Up)
                    {
                        if (this.ElmevelMinute < 59)
                            this.ElmevelMinute += 1;
                        else
                            this.ElmevelMinute = 0;
                    }
                    else
                    {
                        if (this.ElmevelMinute > 0)
                            this.ElmevelMinute -= 1;
                        else
                            this.ElmevelMinute = 59;
                    }
                    break;

                case SelectedItems.Hour:
                    if (inKey == Keys.Up)
                    {
                        if (this.ElmevelHoure < this.ElmevelMaxHours)
                            this.ElmevelHoure += 1;
                        else
                            this.ElmevelHoure = 0;
                    }
                    else
                    {
                        if (this.ElmevelHoure > 0)
                            this.ElmevelHoure -= 1;
                        else
                            this.ElmevelHoure = this.ElmevelMaxHours;
                    }
                    break;
            }
        }

        /// <summary>
        /// Hit-tests against the rectangles stored by the last Paint. A click on the hour, or
        /// anywhere to its left, selects Hour. A click on the colon or the right margin keeps the
        /// current field.
        /// </summary>
        private void ElmevelTimePicker_MouseDown(object sender, MouseEventArgs e)
        {
            if (_minuterect.Contains(e.Location))
                _selectedItem = SelectedItems.Minute;
            else
            {
                if (_hourrect.Contains(e.Location) || _hourrect.X > e.Location.X)
                    _selectedItem = SelectedItems.Hour;
            }
            // A clicked field starts afresh with the next digit.
            _oldSelectedItem = SelectedItems.None;

            this.Invalidate();
        }

        /// <summary>
        /// Right-aligns the text in inRect: it starts at inRect.Right minus the measured width plus
        /// one. Only a selected field gets its rectangle filled with the highlight; the others draw
        /// on the background filled by Paint.
        /// </summary>
        private void drawFromRight(string inText, Graphics g, Rectangle inRect, float inTextTop, bool isSelected)
        {
            int stringwidth = ((int)g.MeasureString(inText, this.Font).Width) + 1;
            if (isSelected)
            {
                g.FillRectangle(_selectedBrush, inRect);
                g.DrawString(inText, this.Font, _selectedBrushText, inRect.Right - stringwidth, inTextTop);
            }
            else
            {
                if (this.Enabled)
                    g.DrawString(inText, this.Font, _normalBrushText, inRect.Right - stringwidth, inTextTop);
                else
                    g.DrawString(inText, this.Font, _disabledBrushText, inRect.Right - stringwidth, inTextTop);
            }
        }

        private void ElmevelTimePicker_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;

            if (this.Enabled)
                g.FillRectangle(_normalBrush, this.ClientRectangle);
            else
                g.FillRectangle(_disabledBrush, this.ClientRectangle);

            // The width of one digit is the layout unit. Working leftwards from 6 pixels inside
            // the right edge, the minute gets two units, the colon one and the hour two. With a
            // client width of 76 and a unit of 9, the minute spans 52 to 70, the colon 43 to 52
            // and the hour 25 to 43.
            SizeF sz = g.MeasureString("2", this.Font);

            float textTop = (this.Height - sz.Height) / 2;
            Rectangle r = new Rectangle(this.ClientRectangle.Width - 6, 3, 0, this.ClientRectangle.Height - 6);

            r.Width = (int)(sz.Width * 2);
            r.Offset(-r.Width, 0);
            // Values are drawn without padding, so 5 minutes shows as 5, not 05. The rectangle is
            // kept for mouse hit-testing.
            this.drawFromRight(_minute.ToString(), g, r, textTop, (_selectedItem == SelectedItems.Minute));
            this._minuterect = r;

            r.Width = (int)sz.Width;
            r.Offset(-r.Width, 0);
            this.drawFromRight(":", g, r, textTop, false);

            r.Width = (int)(sz.Width * 2);
            r.Offset(-r.Width, 0);
            this.drawFromRight(_hour.ToString(), g, r, textTop, (_selectedItem == SelectedItems.Hour));
            this._hourrect = r;

            ControlPaint.DrawVisualStyleBorder(g, this.ClientRectangle);
        }

        /// <summary>
        /// Entering the control always starts at Minute. After Leave, _oldSelectedItem is None, so
        /// the first digit replaces the minute.
        /// </summary>
        private void ElmevelTimePicker_Enter(object sender, EventArgs e)
        {
            _selectedItem = SelectedItems.Minute;
            this.Invalidate();
        }

        /// <summary>
        /// Clearing both leaves no highlight and makes the next entry start fresh.
        /// </summary>
        private void ElmevelTimePicker_Leave(object sender, EventArgs e)
        {
            _selectedItem = SelectedItems.None;
            _oldSelectedItem = SelectedItems.None;
            this.Invalidate();
        }

        private void ElmevelTimePicker_Resize(object sender, EventArgs e)
        {
            // The guard is needed because setting Size in InitializeComponent raises Resize before
            // the buttons exist, and because the constructor can return without creating them. The
            // buttons stack at the left, each half the client height less one: at height 20 both
            // are 9 high, with the up button at top 2 and the down button at 11.
            if (this.btnUp != null)
            {
                this.btnUp.Width = 16;
                this.btnUp.Left = 2;
                this.btnUp.Height = (this.ClientRectangle.Height / 2) - 1;
                this.btnUp.Top = 2;

                this.btnDown.Width = this.btnUp.Width;
                this.btnDown.Left = this.btnUp.Left;
                this.btnDown.Height = this.btnUp.Height;
                this.btnDown.Top = this.btnUp.Top + this.btnUp.Height;
            }
        }

        #endregion eventhandlers

        #region designer

        /// <summary>
        /// components is disposed only if it was created. Base disposal then releases the child
        /// buttons along with the control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// AutoScaleMode None keeps the 76 by 20 size unscaled. The handlers wired here carry the
        /// control's own painting, focus, mouse and resize behavior.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleMode = AutoScaleMode.None;
            this.Name = "ElmevelTimePicker";
            this.Size = new Size(76, 20);
            this.Paint += new PaintEventHandler(this.ElmevelTimePicker_Paint);
            this.Enter += new EventHandler(this.ElmevelTimePicker_Enter);
            this.Leave += new EventHandler(this.ElmevelTimePicker_Leave);
            this.MouseDown += new MouseEventHandler(this.ElmevelTimePicker_MouseDown);
            this.Resize += new EventHandler(this.ElmevelTimePicker_Resize);
            this.ResumeLayout(false);
        }

        #endregion designer
    }
}
