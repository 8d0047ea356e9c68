/*
 * A Windows Forms control that shows and edits a Persian calendar date as three fields,
 * year/month/day, painted from the right with the day rightmost. Paint lays out the fields and
 * records their rectangles, and MouseDown hit-tests those rectangles to pick the selected field.
 * Keystrokes are handled inside IsInputKey: arrows move between fields or step values, digits type
 * into the selected field, and Enter, PageUp and PageDown can move focus. Each date setter goes
 * through checkValues, which clamps year, month and day in that order, and then repaints. A docked
 * button opens a frmDatePicker pop-up, and its OK result is copied back when it closes.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;
using System.Drawing;
namespace BrireLor //-----  نباید تغییر کند
{   
    public class ElmevelKeyActiveDatePicker : UserControl
    {
        
        /// <summary>
        /// Screen areas of the three fields, written by each Paint and read by MouseDown; they stay
        /// empty until the first paint, so clicks before it select nothing.
        /// </summary>
        private Rectangle _dayrect;
        private Rectangle _monthrect;
        private Rectangle _yearrect;
        /// <summary>
        /// Year bounds, used both for clamping in checkValues and as the wrap points of the Up and
        /// Down keys.
        /// </summary>
        private const int MinYear = 1300;
        private const int MaxYear = 1450;
        /// <summary>
        /// The open pop-up, or null when none is open; set in cmdCalendar_Click and cleared in
        /// frmCalendar_FormClosed.
        /// </summary>
        frmDatePicker frmCalendar;
        /// <summary>
        /// The order matters: goNextField and the Right key step the numeric value, so Year, Month,
        /// Day must stay in this order.
        /// </summary>
        private enum SelectedItems
        {
            None, Year, Month, Day
        }
        /// <summary>
        /// Starting date 1359/03/04 until a caller sets one.
        /// </summary>
        private int _day = 4;
        private int _month = 3;
        private int _year = 1359;
        private bool _enterEnabled;
        private bool _pageUpPageDownEnabled;
        
        private Brush _selectedBrush = SystemBrushes.Highlight;
        private Brush _normalBrush = SystemBrushes.Window;
        private Brush _disabledBrush = SystemBrushes.Control;
        private Brush _normalBrushText = SystemBrushes.WindowText;
        private Brush _disabledBrushText = SystemBrushes.GrayText;
        private Brush _selectedBrushText = SystemBrushes.HighlightText;

        private readonly PersianCalendar _ps = new PersianCalendar();

        private SelectedItems _selectedItem = SelectedItems.None;
        /// <summary>
        /// When this equals _selectedItem, one digit has already been typed into that field, so the
        /// next digit is appended rather than starting the value afresh.
        /// </summary>
        private SelectedItems _oldSelectedItem = SelectedItems.None;

       

        public ElmevelKeyActiveDatePicker()
        {

            
                // Outside design mode, construction stops before InitializeComponent unless the
                // app domain name starts with "ELMEVEL". The control then has no calendar button
                // and none of its event handlers.
                if (!ElmevelProperties.IsInDesignMode())
                {
                    if(!(AppDomain.CurrentDomain.FriendlyName.ToUpper().IndexOf("ELMEVEL")==0))
                    return;
                }


                InitializeComponent();
                DoubleBuffered = true;
                ElmevelEnterEnabled = true;
                ElmevelPageUpPageDownEnabled = true;
                // Docked left, next to the year field, since Paint lays the fields out from the
                // right edge.
                CalendarButton cmdCalendar = new CalendarButton();

                cmdCalendar.Image = Properties.Resources.CalendarCmd;
                cmdCalendar.Width = 25;
                cmdCalendar.Dock = DockStyle.Left;
                cmdCalendar.Click += new EventHandler(cmdCalendar_Click);
                Controls.Add(cmdCalendar);
                cmdCalendar.Show();
        }

        class CalendarButton : Button {
        
            public CalendarButton() {
                // Not selectable and out of the tab order, so clicking it does not take keyboard
                // focus from the date fields.
                SetStyle(ControlStyles.Selectable, false);
                TabStop = false;
                FlatStyle = FlatStyle.Flat;
                FlatAppearance.BorderColor = SystemColors.ControlDark;
                FlatAppearance.BorderSize = 0;
                FlatAppearance.MouseOverBackColor = Color.LightBlue;
                FlatAppearance.MouseDownBackColor = Color.LightSteelBlue;
            }
        }
        

        [Category("ElmevelProperties")]
        public string ElmevelDate
        {
            set {
                // Expects three '/'-separated parts in year/month/day order; a part that does not
                // parse becomes 0 and checkValues then lifts it, e.g. "x/0/5" gives 1300/01/05.
                string[] values = value.Split('/');
                int.TryParse(values[0], out _year);
                int.TryParse(values[1], out _month);
                int.TryParse(values[2], out _day);
                checkValues();
                Invalidate();
            }
            // Month and day are zero-padded to two digits, e.g. 1359/03/04.
            get{ return string.Format("{0}/{1:D2}/{2:D2}", _year, _month, _day); }
        }

        [Category("ElmevelProperties")]
        public int ElmevelYear
        {
            set { _year = value;checkValues();Invalidate(); }
            get { return _year; }
        }

        [Category("ElmevelProperties")]
        public int ElmevelMonth
        {
            set { _month = value; checkValues(); Invalidate(); }
            get { return _month; }
        }

        [Category("ElmevelProperties")]
        public int ElmevelDay
        {
            set { _day = value; checkValues(); Invalidate(); }
            get { return _day; }
        }

         [Category("ElmevelProperties")]    
         public bool ElmevelEnterEnabled
         {
             get
             {
                 return _enterEnabled;
             }
             set
             {
                 _enterEnabled = value;
             }
         }

        [Category("ElmevelProperties")]    
        public bool ElmevelPageUpPageDownEnabled
        {
            get
            {
                return _pageUpPageDownEnabled;
            }
            set
            {
                _pageUpPageDownEnabled = value;
            }
        }
  
        private int MaxDay
        {
            // Days in the current month from PersianCalendar: 31 for months 1 to 6, 30 for 7 to
            // 11, and 29 or 30 for month 12.
            get { return _ps.GetDaysInMonth(_year, _month);  }
        }

        /// <summary>
        /// Year and month are clamped before the day because MaxDay reads both, and PersianCalendar
        /// rejects a month of 0 or 13. Example: 1359/13/40 becomes month 12, then day 29 or 30,
        /// whichever month 12 has that year.
        /// </summary>
        private void checkValues()
        {
            if (_year < MinYear) 
                _year = MinYear;
            else if (_year > MaxYear) 
                _year = MaxYear;
            if (_month < 1) _month = 1; else if (_month > 12) _month = 12;
            if (_day < 1) _day = 1; else if (_day > MaxDay) _day = MaxDay;
        }

        private void cmdCalendar_Click(object sender, EventArgs e)
        {
            // Clamps the current value first so the pop-up receives a valid date.
            checkValues();
            Invalidate();
            // Only one pop-up is open at a time. frmCalendar_FormClosed clears the field.
            if (frmCalendar != null) return;
            frmCalendar = new frmDatePicker();
            
            frmCalendar.ElmevelDate = ElmevelDate;
            frmCalendar.FormClosed += frmCalendar_FormClosed;

            // The button's display rectangle is mapped to the screen through this control, and the
            // pop-up is placed just below it.
            Rectangle rct = (sender as Button).DisplayRectangle;
            rct = RectangleToScreen(rct);

            frmCalendar.Left = rct.Left;
            frmCalendar.Top = rct.Top + rct.Height;
            // If the pop-up would run past the bottom of the primary screen's working area, it
            // moves up by its own height plus the button's height so it opens above instead.
            if (frmCalendar.Top + frmCalendar.Height > Screen.PrimaryScreen.WorkingArea.Height)
            {
                frmCalendar.Top = frmCalendar.Top - (frmCalendar.Height + (sender as Button).Height);
            }

            // Shown modeless and owned by this control; the date comes back only through
            // FormClosed.
            frmCalendar.Show(this);

        }

        void frmCalendar_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Only an OK result copies the chosen date back, through ElmevelDate, so it is parsed
            // and clamped.
            if (frmCalendar.DialogResult == DialogResult.OK)
            {
                ElmevelDate = frmCalendar.ElmevelDate;
            }

            // Focus returns to the control. Then the form is disposed and the field cleared, so
            // the next button click can open a new pop-up.
            Select();
            frmCalendar.Dispose();
            frmCalendar = null;
        }

        /// <summary>
        /// Moves the selection one field left on screen: Day to Month to Year, and Year wraps to
        /// Day. Setting _oldSelectedItem to something other than the new field makes the next digit
        /// start that field afresh.
        /// </summary>
        private void goNextField()
        {
            if (_selectedItem == SelectedItems.Year)
            {
                _oldSelectedItem = SelectedItems.None;
                _selectedItem = SelectedItems.Day;
            }
            else
            {
                _oldSelectedItem = _selectedItem;
                _selectedItem--;
            }
        }



        /// <summary>
        /// Mono asks IsInputKey a second time for the same key after PreProcessMessage has asked;
        /// .NET asks no more once the answer was yes. So a key is acted on once a message.
        /// </summary>
        private bool _keyTaken;

        public override bool PreProcessMessage(ref Message msg)
        {
            // Reset for each message; IsInputKey sets it after acting on a key.
            _keyTaken = false;
            return base.PreProcessMessage(ref msg);
        }

        /// <summary>
        /// All keyboard editing happens here rather than in key events. Handling a key and
        /// returning true claims it as input, so arrows, Enter and the Page keys are not used for
        /// dialog navigation. Keys left unhandled go to the base method and are not marked taken.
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
                // Right moves one field right on screen: Year to Month to Day, and Day wraps to
                // Year.
                case Keys.Right:
                    if (_selectedItem == SelectedItems.Day)
                        _selectedItem = SelectedItems.Year;
                    else
                    {
                        _oldSelectedItem = _selectedItem;
                        _selectedItem++;
                    }
                    checkValues();
                    break;
                case Keys.Up:
                    doUpDownKey(Keys.Up);
                    break;

                case Keys.Down:
                    doUpDownKey(Keys.Down);
                    break;
                // When enabled, Enter advances Day to Month to Year, and on Year it sends Tab to
                // move focus to the next control. When disabled, it falls back to the base answer.
                case Keys.Enter:
                    if (ElmevelEnterEnabled)
                    {
                     if (_selectedItem != SelectedItems.Year)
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
                // Keys.Next is PageDown and Keys.Prior is PageUp; they send Tab and Shift+Tab to
                // move focus forward or back.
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
                    // Digits are handled here; any other key falls back to the base answer without
                    // a repaint.
                    if (!doDigitKey(keyData))
                        return base.IsInputKey(keyData);
                    break;

            }
            // Each handled key repaints and marks the message as taken.
            Invalidate();
            _keyTaken = true;
            return true;

        }

        /// <summary>
        /// Turns a top-row or numeric-pad digit key into its digit by the key's enum name (D7 or
        /// NumPad7 gives 7) and types it into the selected field. Returns false for any other key
        /// so IsInputKey can defer. Names with modifiers, such as "D5, Shift", fail to parse and
        /// are rejected.
        /// </summary>
        private bool doDigitKey(Keys keyData)
        {
            string textKeyData = keyData.ToString();
            // Single-letter names such as A are rejected before parsing.
            if(textKeyData.Length<2)
                return false;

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
            if(digit==-1)
                return false;

           

            // The first digit in a field replaces its value unchecked. The second is appended,
            // clamped through the property setter, and moves the selection on. On Day, 1 then 5
            // gives 15 and selects Month; 4 then 5 gives 45, clamped to the month's last day. With
            // no field selected the digit is swallowed.
            switch (_selectedItem)
            {
                case SelectedItems.Day:
                    if (_oldSelectedItem != _selectedItem)
                    {
                        _day = digit;
                        _oldSelectedItem = _selectedItem;
                    }
                    else
                    {
                        _day = _day * 10 + digit;
                        ElmevelDay = _day;
                        goNextField();
                    }
                    break;
                case SelectedItems.Month:
                    if (_oldSelectedItem != _selectedItem)
                    {
                        _month = digit;
                        _oldSelectedItem = _selectedItem;
                    }
                    else
                    {
                        _month = _month*10 + digit;
                        ElmevelMonth = _month;
                        goNextField();
                    }
                    break;
                case SelectedItems.Year:
                    if (_oldSelectedItem != _selectedItem)
                    {
                        _year = digit;
                        _oldSelectedItem = _selectedItem;
                    }
                    else
                    {
                        // The year keeps taking digits until it passes 1000: 1, 13 and 135 stay
                        // unchecked, while 1359 is clamped and the selection wraps to Day.
                        _year = _year * 10 + digit;
                        if (_year > 1000)
                        {
                            ElmevelYear = _year;
                            goNextField();
                        }
                    }
                    break;
            }

            return true;
           
        }

        /// <summary>
        /// Up and Down step the selected field and wrap at its bounds: day 1 to MaxDay, month 1 to
        /// 12, year MinYear to MaxYear. Going through the properties reclamps, so moving from month
        /// 6, day 31 up to month 7 cuts the day to 30.
        /// </summary>
        private void doUpDownKey(Keys inKey)
        {
            switch (_selectedItem)
            {
                case SelectedItems.Day:
                    if (inKey == Keys.Up)
                    {
                        if (ElmevelDay < MaxDay) ElmevelDay += 1; else ElmevelDay = 1;
                    }
                    else
                    {
                        if (ElmevelDay > 1) ElmevelDay -= 1; else ElmevelDay = MaxDay;
                    }
                    break;
                case SelectedItems.Month:
                    if (inKey == Keys.Up)
                    {
                        if (ElmevelMonth < 12) ElmevelMonth += 1; else ElmevelMonth = 1;
                    }
                    else
                    {
                        if (ElmevelMonth > 1) ElmevelMonth -= 1; else ElmevelMonth = 12;
                    }
                    break;
                case SelectedItems.Year:
                    if (inKey == Keys.Up)
                    {
                        if (ElmevelYear < MaxYear) ElmevelYear += 1; else ElmevelYear = MinYear;
                    }
                    else
                    {
                        if (ElmevelYear > MinYear) ElmevelYear -= 1; else ElmevelYear = MaxYear;
                    }
                    break;

            }
           

        }

        private void ElmevelDatePicker_Enter(object sender, EventArgs e)
        {
            // Focus entering the control selects Day first.
            _selectedItem = SelectedItems.Day;
            Invalidate();
        }

        private void ElmevelDatePicker_Leave(object sender, EventArgs e)
        {
            // Leaving clears the selection and clamps any half-typed value; a lone first digit 0
            // in Day becomes 1.
            _selectedItem = SelectedItems.None;
            _oldSelectedItem = SelectedItems.None;
            checkValues();
            Invalidate();
        }

        private void ElmevelDatePicker_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            if (Enabled)
                g.FillRectangle(_normalBrush, ClientRectangle);
            else
                g.FillRectangle(_disabledBrush, ClientRectangle);
                
            // Each field width is a multiple of the width of the digit 2, so the layout follows
            // the font.
            SizeF sz = g.MeasureString("2", Font);

            float textTop = (Height - sz.Height)/2;

                // Fields are placed right to left, starting 6 pixels inside the right edge: day
                // two digits wide, slash one, month two, slash one, year four. With a 141-pixel
                // client and a digit 8 wide, the day spans x 119 to 135, the month 95 to 111 and
                // the year 55 to 87.
                Rectangle rct = new Rectangle(ClientRectangle.Width - 6, 3, 0, ClientRectangle.Height - 6);
                rct.Width = (int)(sz.Width*2);
                rct.Offset(-rct.Width, 0);
                drawFromRight(_day.ToString(), g, rct, textTop, _selectedItem == SelectedItems.Day);
                // Saved for MouseDown hit-testing, as are the month and year rectangles below.
                _dayrect = rct;

                rct.Width = (int)sz.Width;
                rct.Offset(-rct.Width, 0);
                drawFromRight("/", g, rct, textTop, false);

                rct.Width = (int)(sz.Width*2);
                rct.Offset(-rct.Width, 0);
                drawFromRight(_month.ToString(), g, rct, textTop, _selectedItem == SelectedItems.Month);
                _monthrect = rct;

                 rct.Width = (int)sz.Width;
                rct.Offset(-rct.Width, 0);
                drawFromRight ("/", g, rct, textTop, false);

                rct.Width = (int)(sz.Width * 4);
                rct.Offset(-rct.Width, 0);
                drawFromRight(_year.ToString(), g, rct, textTop, _selectedItem == SelectedItems.Year);
                _yearrect = rct;

                ControlPaint.DrawVisualStyleBorder(g, ClientRectangle);


           
            }

        /// <summary>
        /// Right-aligns the text in inRect by its measured width plus one pixel; the selected field
        /// gets the highlight fill behind it.
        /// </summary>
        void drawFromRight(string inText, Graphics g, Rectangle inRect, float inTextTop, bool isSelected) {
            int txtWidth = (int) g.MeasureString(inText, Font).Width + 1;
            if (isSelected)
            {
                g.FillRectangle(_selectedBrush, inRect);
                g.DrawString(inText, Font, _selectedBrushText, inRect.Right - txtWidth, inTextTop); 
            }
            else
            {
                if (Enabled)
                    g.DrawString(inText, Font, _normalBrushText, inRect.Right - txtWidth,
                                 inTextTop);
                else
                    g.DrawString(inText, Font, _disabledBrushText, inRect.Right - txtWidth,
                             inTextTop);
            }
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            // Keeps the back color in step with the state, though Paint fills the client area
            // itself with the matching system brushes.
            if (Enabled)
                BackColor = SystemColors.Window;
            else
                BackColor = SystemColors.Control;
            
            base.OnEnabledChanged(e);
        }

        private void ElmevelDatePicker_MouseDown(object sender, MouseEventArgs e)
        {
            if (_dayrect.Contains(e.Location))
                _selectedItem = SelectedItems.Day;
            else if (_monthrect.Contains(e.Location))
                _selectedItem = SelectedItems.Month;
            else if (_yearrect.Contains(e.Location) || _yearrect.X>e.Location.X)
                _selectedItem = SelectedItems.Year;
            // A clicked field starts afresh with the next digit.
            _oldSelectedItem = SelectedItems.None;
            checkValues();
            Invalidate();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // ElmevelDatePicker
            // 
            this.AutoScaleMode = AutoScaleMode.None;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.Name = "ElmevelDatePicker";
            this.Padding = new System.Windows.Forms.Padding(3, 3, 0, 2);
            this.Size = new System.Drawing.Size(141, 25);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.ElmevelDatePicker_Paint);
            this.Enter += new System.EventHandler(this.ElmevelDatePicker_Enter);
            this.Leave += new System.EventHandler(this.ElmevelDatePicker_Leave);
            this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ElmevelDatePicker_MouseDown);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
