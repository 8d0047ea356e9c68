/*
 * Shows a modal, right-to-left message dialog that is built entirely in code. Callers use the
 * static show overloads, which turn a button preset into captions and create a fresh
 * _frmMessageDialog inside a using block. The form's constructor lays out a main label, an icon, a
 * collapsible detail strip and up to three buttons from the fixed sizes in the nested constant
 * classes, and measures the window's title bar and borders into shared static fields. ShowDialog
 * then plays a system sound on a BackgroundWorker, sizes the text and buttons, grows the form
 * where needed, shows it modally and returns whatever result a button or Escape handler stored.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace DalsaZo
{
    public static class LMessageBoxPro
    {
        private class _frmMessageDialog : System.Windows.Forms.Form
        {
            private static class FormConst
            {
                /// <summary>
                /// Both values are measured by each constructor from the live window before it is
                /// resized. They are static, so every new dialog overwrites what the previous one
                /// stored. ShowDialog uses SumBorderSize to turn a client width back into an outer
                /// form width.
                /// </summary>
                public static int TitleBarSize = 0;
                public static int SumBorderSize = 0;
                /// <summary>
                /// Fixed heights of the three horizontal bands: main text 84, detail strip 25,
                /// buttons 49. The constructor adds them to the measured title bar and frame border
                /// to get the starting form height.
                /// </summary>
                public static int HEIGHT_MAINTEXT
                {
                    get
                    {
                        return 84;
                    }
                }
                public static int HEIGHT_DETAIL
                {
                    get
                    {
                        return 25;
                    }
                }
                public static int HEIGHT_BUTTONS
                {
                    get
                    {
                        return 49;
                    }
                }
                public static int WIDTH
                {
                    get
                    {
                        return 400;
                    }
                }
            }

            /// <summary>
            /// The icon is 48x62, placed 18 px from the top and 17 px in from the client area's
            /// right edge.
            /// </summary>
            private static class IconConst
            {
                public static int SIZE_WIDTH
                {
                    get
                    {
                        return 48;
                    }
                }

                public static int SIZE_HEIGHT
                {
                    get
                    {
                        return 62;
                    }
                }

                public static int TOP
                {
                    get
                    {
                        return 18;
                    }
                }

                public static int RIGHT
                {
                    get
                    {
                        return 17;
                    }
                }
            }

            /// <summary>
            /// LEFT_GAP is the minimum space kept left of the main label. When the label would
            /// start closer than that, ShowDialog widens the form.
            /// </summary>
            private static class MainTextConst
            {
                public static int RIGHT_GAP
                {
                    get
                    {
                        return 8;
                    }
                }
                public static int BOTTOM_GAP
                {
                    get
                    {
                        return 20;
                    }
                }
                public static int LEFT_GAP
                {
                    get
                    {
                        return 42;
                    }
                }
                public static int TOP
                {
                    get
                    {
                        return 35;
                    }
                }
            }

            /// <summary>
            /// Buttons are at least 86x28. GAP is both the row's starting offset and the space
            /// between buttons. LEFT is the trailing margin after the last button. TEXT_MARGIN is
            /// padding added to the measured caption width.
            /// </summary>
            private static class ButtonConst
            {
                public static int MIN_WIDTH
                {
                    get
                    {
                        return 86;
                    }
                }

                public static int MIN_HEGHT
                {
                    get
                    {
                        return 28;
                    }
                }

                public static int LEFT
                {
                    get
                    {
                        return 43;
                    }
                }
                public static int GAP
                {
                    get
                    {
                        return 10;
                    }
                }

                public static int TEXT_MARGIN
                {
                    get
                    {
                        return 15;
                    }
                }
            }

            private System.Windows.Forms.Label lblMainMessage;
            private System.Windows.Forms.PictureBox picIcon;
            private System.Windows.Forms.Panel pnlDetail;
            private System.Windows.Forms.Label picDetailButton;
            private System.Windows.Forms.Label lblDetail;
            private System.Windows.Forms.Panel pnlButtons;
            private System.Windows.Forms.Button Button1;
            private System.Windows.Forms.Button Button2;
            private System.Windows.Forms.Button Button3;
            /// <summary>
            /// Bounds of the arrow label in pnlDetail coordinates, taken once at construction,
            /// which the panel's mouse-move hover test checks against.
            /// </summary>
            private System.Drawing.Rectangle _picDetailButton;
            
            /// <summary>
            /// The sound worker is disposed only on explicit disposal; the finalizer path passes
            /// false and skips it.
            /// </summary>
            protected override void Dispose(bool disposing)
            {
                if (disposing)
                {
                    backThread.Dispose();
                }
                base.Dispose(disposing);
            }

            ~_frmMessageDialog()
            {
                Dispose(false);
            }

            /// <summary>
            /// Plays the icon's system sound off the UI thread. ShowDialog starts it from at most
            /// one switch branch, so it runs at most once per form instance.
            /// </summary>
            private readonly System.ComponentModel.BackgroundWorker backThread = new System.ComponentModel.BackgroundWorker();

            public _frmMessageDialog()
            {
                this.SuspendLayout();

                this.ControlBox = false;
                this.ShowIcon = false;
                this.BackColor = Color.FromArgb(240, 240, 240);
                this.KeyPress += new KeyPressEventHandler(_frmMessageDialog_KeyPress);

                // At this point the form still has its default size. The gap between the
                // screen-space client rectangle and the window bounds therefore gives the title
                // bar height and the total horizontal border width.
                Rectangle rect = this.RectangleToScreen(this.ClientRectangle);// Tjis will give you the original dialog size without the title bar.
                FormConst.TitleBarSize = rect.Top - this.Top;
                FormConst.SumBorderSize = this.Width - rect.Width;

                this.Width = FormConst.WIDTH;
                this.Height = FormConst.TitleBarSize
                            + FormConst.HEIGHT_MAINTEXT
                            + FormConst.HEIGHT_DETAIL
                            + FormConst.HEIGHT_BUTTONS
                            + SystemInformation.FrameBorderSize.Height; //-------------------

                this.MaximizeBox = false;
                this.MinimizeBox = false;
                this.RightToLeft = RightToLeft.Yes;
                // KeyPreview sends key presses to the form first, so Escape is caught even while a
                // button has focus.
                this.KeyPreview = true;
                this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
                this.Font = new System.Drawing.Font("tahoma", 10f);
                this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
                //--------------

                // Main Text Label:
                //---------------------------------
                lblMainMessage = new System.Windows.Forms.Label();
                lblMainMessage.AutoSize = true;
                // The label and icon are anchored Top|Right, so when ShowDialog widens the form
                // they move with the right edge.
                lblMainMessage.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                lblMainMessage.Top = MainTextConst.TOP;
                this.Controls.Add(lblMainMessage);
                //---------------------------------

                // Main Icon PictureBox:
                //--------------------------------
                picIcon = new PictureBox();
                picIcon.Size = new Size(IconConst.SIZE_WIDTH, IconConst.SIZE_HEIGHT);
                picIcon.Top = IconConst.TOP;
                // The icon's left edge is derived from the current client width so that its right
                // edge sits 17 px inside.
                picIcon.Left = this.ClientRectangle.Width - picIcon.Width - IconConst.RIGHT;
                picIcon.SizeMode = PictureBoxSizeMode.StretchImage;
                picIcon.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                this.Controls.Add(picIcon);
                //--------------------------------

                // Detail Panel:
                //------------------------------------------
                pnlDetail = new Panel();
                // pnlButtons is added later and also docks to the bottom, so it takes the outer
                // bottom edge and this strip becomes the band just above it.
                pnlDetail.Dock = DockStyle.Bottom;
                pnlDetail.Height = FormConst.HEIGHT_DETAIL;

                pnlDetail.Click += new EventHandler(pnlDetail_Click);
                pnlDetail.MouseMove += new MouseEventHandler(pnlDetail_MouseMove);

                pnlDetail.BackColor = Color.FromArgb(220, 220, 225);
                this.Controls.Add(pnlDetail);

                // Detail button picturebox:
                //----------------------------------
                picDetailButton = new Label();
                picDetailButton.Width = 16;
                picDetailButton.Height = 16;
                picDetailButton.Left = 8;
                // Centres the 16 px arrow in the 25 px strip: (25 - 16) / 2 + 1 = 5.
                picDetailButton.Top = (pnlDetail.Height - picDetailButton.Height) / 2 + 1;
                picDetailButton.Anchor = AnchorStyles.Top | AnchorStyles.Left;
                picDetailButton.Image = DalsaZo.Properties.Resources.arrowDown;
                // Disabled is the not-hovered look; pnlDetail_MouseMove switches Enabled on while
                // the pointer is inside _picDetailButton.
                picDetailButton.Enabled = false;
                _picDetailButton = new Rectangle(picDetailButton.Location, picDetailButton.Size);
                picDetailButton.Click += new EventHandler(pnlDetail_Click);
                pnlDetail.Controls.Add(picDetailButton);

                // Detail text label:
                //----------------------------------
                lblDetail = new Label();
                // This Top is provisional. ShowDialog re-centres the label inside the strip once
                // the collapsed caption is set.
                lblDetail.Top = FormConst.HEIGHT_MAINTEXT + 5;
                lblDetail.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                lblDetail.AutoSize = true;
                lblDetail.Enabled = false;
                pnlDetail.Controls.Add(lblDetail);
                //-------------------------------------------------

                // Buttons panel:
                //---------------------------------
                pnlButtons = new Panel();
                pnlButtons.Dock = DockStyle.Bottom;
                pnlButtons.Height = FormConst.HEIGHT_BUTTONS;
                pnlButtons.BackColor = Color.FromArgb(232, 232, 232);
                this.Controls.Add(pnlButtons);
                pnlButtons.SuspendLayout();

                // Button3:
                //-----------------------
                Button3 = new Button();
                // Button3 and Button2 start hidden, and ShowDialog shows each one only when it
                // receives a caption for it. Button1 is always visible.
                Button3.Visible = false;
                Button3.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
                Button3.Width = ButtonConst.MIN_WIDTH;
                Button3.Height = ButtonConst.MIN_HEGHT;
                Button3.Left = ButtonConst.LEFT;
                // Centres the button vertically in the button band: (49 - 28) / 2 = 10.
                Button3.Top = (FormConst.HEIGHT_BUTTONS - Button3.Height) / 2;
                Button3.UseVisualStyleBackColor = true;
                Button3.Click += new System.EventHandler(Button3_Click);
                pnlButtons.Controls.Add(Button3);

                // Button2:
                //-----------------------
                Button2 = new Button();
                Button2.Visible = false;
                Button2.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
                Button2.Width = ButtonConst.MIN_WIDTH;
                Button2.Height = ButtonConst.MIN_HEGHT;
                Button2.Left = ButtonConst.LEFT;
                Button2.Top = (FormConst.HEIGHT_BUTTONS - Button2.Height) / 2;
                Button2.UseVisualStyleBackColor = true;
                Button2.Click += new System.EventHandler(Button2_Click);
                pnlButtons.Controls.Add(Button2);
                
                // Button1:
                //-----------------
                Button1 = new Button();
                Button1.Visible = true;
                Button1.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
                Button1.Width = ButtonConst.MIN_WIDTH;
                Button1.Height = ButtonConst.MIN_HEGHT;
                Button1.Left = ButtonConst.LEFT;
                Button1.Top = (FormConst.HEIGHT_BUTTONS - Button1.Height) / 2;
                Button1.UseVisualStyleBackColor = true;
                Button1.Click += new System.EventHandler(Button1_Click);
                pnlButtons.Controls.Add(Button1);
                //-----------------------

                // pnlButtons final adjustments:
                //-------
                pnlButtons.ResumeLayout(false);
                pnlButtons.PerformLayout();
                //---------------------------------

                this.backThread.DoWork += new System.ComponentModel.DoWorkEventHandler(backThreadPlaySound);
                this.ResumeLayout(false);
            }

            /// <summary>
            /// Stays NONE if the form closes by any route other than a button or Escape.
            /// </summary>
            private result _result = result.NONE;
            private string _detailMessage = "";
            private bool _isDetailShown = false;

            // form events>
            //-------------------------
            private void _frmMessageDialog_KeyPress(object sender, KeyPressEventArgs e)
            {
                // Escape always yields CANCEL, whichever buttons are shown.
                if (e.KeyChar == (char)Keys.Escape)
                {
                    _result = result.CANCEL;
                    DialogResult = System.Windows.Forms.DialogResult.Cancel;
                }
            }
            /// <summary>
            /// Each button stores its own result (Button1 YES, Button2 NO, Button3 CANCEL). Setting
            /// DialogResult closes the modal form, so ShowDialog can return _result.
            /// </summary>
            private void Button3_Click(object sender, EventArgs e)
            {
                _result = result.CANCEL;
                DialogResult = System.Windows.Forms.DialogResult.Cancel;
            }
            private void Button2_Click(object sender, EventArgs e)
            {
                _result = result.NO;
                DialogResult = System.Windows.Forms.DialogResult.No;
            }
            private void Button1_Click(object sender, EventArgs e)
            {
                _result = result.YES;
                // Button1 reports DialogResult.OK even though the stored result is YES.
                DialogResult = System.Windows.Forms.DialogResult.OK;
            }

            /// <summary>
            /// Works as a hover highlight: the arrow label is enabled only while the pointer, in
            /// panel coordinates, is over its cached bounds.
            /// </summary>
            private void pnlDetail_MouseMove(object sender, MouseEventArgs e)
            {
                if (_picDetailButton.Contains(e.Location))
                    picDetailButton.Enabled = true;
                else
                    picDetailButton.Enabled = false;
            }
            /// <summary>
            /// Clicks on the panel and on the arrow both land here. The flag flips only after
            /// showDetailMessage has finished animating.
            /// </summary>
            private void pnlDetail_Click(object sender, EventArgs e)
            {
                if (_isDetailShown)
                    showDetailMessage(false);
                else
                    showDetailMessage(true);
                _isDetailShown = !_isDetailShown;
            }

            /// <summary>
            /// Expands or collapses the detail strip. The form height changes by the same amount as
            /// the panel, so the other bands keep their sizes.
            /// </summary>
            private void showDetailMessage(bool inShow)
            {
                // The label and arrow stay hidden during the animation and are shown again at the
                // end.
                lblDetail.Visible = false;
                picDetailButton.Visible = false;

                if (inShow)
                {
                    picDetailButton.Image = DalsaZo.Properties.Resources.arrowUp;
                    lblDetail.Text = _detailMessage;
                    lblDetail.RightToLeft = RightToLeft.No;
                    // Right-aligns the label with an 8 px margin. This relies on AutoSize having
                    // already resized it for the new text.
                    lblDetail.Left = pnlDetail.Width - lblDetail.Width - 8;

                    // for animation:
                    int panelFinalHeight = lblDetail.Top + lblDetail.Height + 8;
                    // Example: lblDetail.Top 4 and a new label height of 51 give panelFinalHeight
                    // 63. From 25 the gap is 38, so stepHeight is 38 / 10 + 1 = 4. The loop then
                    // runs ten steps to 65, and the form grows by the same amount.
                    int formFinalHeight = this.Height + panelFinalHeight - pnlDetail.Height;
                    // The +1 keeps the step at least 1, so the loop still ends when the gap is
                    // under 10 px.
                    int stepHeight = (panelFinalHeight - pnlDetail.Height) / 10 + 1;
                    while (pnlDetail.Height < panelFinalHeight)
                    {
                        pnlDetail.Height += stepHeight;
                        this.Height += stepHeight;
                        // DoEvents repaints the form between the 10 ms pauses so that the resize
                        // is visible.
                        System.Windows.Forms.Application.DoEvents();
                        System.Threading.Thread.Sleep(10);
                    }
                    // The last step can overshoot, so both heights are set to their exact targets.
                    pnlDetail.Height = panelFinalHeight;
                    this.Height = formFinalHeight;
                    //-------------
                }
                else
                {
                    picDetailButton.Image = DalsaZo.Properties.Resources.arrowDown;
                    // The collapsed caption is fixed text with inherited right-to-left layout,
                    // whereas the expanded detail text is forced left-to-right.
                    lblDetail.Text = "جزییات بیشتر . . .";
                    lblDetail.RightToLeft = RightToLeft.Inherit;
                    lblDetail.Left = pnlDetail.Width - lblDetail.Width - 8;

                    // for animation:
                    int panelFinalHeight = FormConst.HEIGHT_DETAIL;
                    // Shrinks the form by exactly the panel's current excess over its collapsed
                    // height of 25.
                    int formFinalHeight = this.Height - (pnlDetail.Height - panelFinalHeight);
                    int stepHeight = (pnlDetail.Height - panelFinalHeight) / 10 + 1;
                    while (pnlDetail.Height > panelFinalHeight)
                    {
                        pnlDetail.Height -= stepHeight;
                        this.Height -= stepHeight;
                        System.Windows.Forms.Application.DoEvents();
                        System.Threading.Thread.Sleep(10);
                    }
                    pnlDetail.Height = panelFinalHeight;
                    this.Height = formFinalHeight;
                    //-------------
                }

                lblDetail.Visible = true;
                picDetailButton.Visible = true;
            }

            /// <summary>
            /// Runs on the worker thread. The argument is the SystemSound that ShowDialog picked,
            /// and any exception from Play is swallowed, so sound problems never reach the dialog.
            /// </summary>
            private void backThreadPlaySound(object sender, System.ComponentModel.DoWorkEventArgs e)
            {
                try
                {
                    ((System.Media.SystemSound)e.Argument).Play();
                }
                catch
                {
                }
            }

            /// <summary>
            /// Order of work: icon and sound, main text width, detail strip, button row, title,
            /// then a modal show. Each step may widen or heighten the form.
            /// </summary>
            public result ShowDialog(string inMainMessage, string inDetailMessage, string inTitle, string inButton1Text, string inButton2Text, string inButton3Text, iconType inIcon)
            {
                // iconType.NONE matches no case, so the dialog plays no sound and shows no image.
                switch (inIcon)
                {
                    case iconType.ERROR:
                        backThread.RunWorkerAsync(System.Media.SystemSounds.Hand);
                        picIcon.Image = DalsaZo.Properties.Resources.error01;
                        break;

                    case iconType.INFORMATION:
                        backThread.RunWorkerAsync(System.Media.SystemSounds.Asterisk);
                        picIcon.Image = DalsaZo.Properties.Resources.info01;
                        break;

                    case iconType.QUESTION:
                        backThread.RunWorkerAsync(System.Media.SystemSounds.Question);
                        picIcon.Image = DalsaZo.Properties.Resources.question01;
                        break;

                    case iconType.WARNING:
                        backThread.RunWorkerAsync(System.Media.SystemSounds.Exclamation);
                        picIcon.Image = DalsaZo.Properties.Resources.warning01;
                        break;
                }

                // Main Message Text:
                //-------------------------
                int maxMsgItemWidth = (Screen.PrimaryScreen.WorkingArea.Width / 2) - (FormConst.SumBorderSize
                                                                                      + IconConst.RIGHT
                                                                                      + IconConst.SIZE_WIDTH
                                                                                      + MainTextConst.RIGHT_GAP
                                                                                      + MainTextConst.LEFT_GAP);
                // A MaximumSize height of 0 leaves the height unlimited, so long text wraps within
                // the width cap and the label grows downward.
                lblMainMessage.MaximumSize = new Size(maxMsgItemWidth, 0);
                lblMainMessage.Text = inMainMessage;
                // Places the label 8 px left of the icon. If its left edge lands below 42, for
                // example at 30, the form widens by the deficit (12), and anchoring moves the
                // label right until the gap is exactly 42.
                lblMainMessage.Left = picIcon.Left - (lblMainMessage.Width + MainTextConst.RIGHT_GAP);
                // Chnaging form's width in necesaary:
                if (lblMainMessage.Left < MainTextConst.LEFT_GAP)
                    this.Width += (MainTextConst.LEFT_GAP - lblMainMessage.Left);
                //************

                // Detail message panel:
                //-------------------
                int panelTop = lblMainMessage.Top + lblMainMessage.Height + MainTextConst.BOTTOM_GAP;
                if (panelTop > FormConst.HEIGHT_MAINTEXT)
                    this.Height += panelTop - FormConst.HEIGHT_MAINTEXT;
                else
                    panelTop = FormConst.HEIGHT_MAINTEXT;
                
                // Only null hides the strip; an empty string still shows the collapsed caption and
                // toggle.
                if (inDetailMessage != null)
                {
                    _detailMessage = inDetailMessage;
                    pnlDetail.Visible = true;
                    pnlDetail.Top = panelTop;
                    pnlDetail.Width = this.ClientRectangle.Width;
                    // Keeps the detail text clear of the 8 px inset, the 16 px arrow and a further
                    // 16 px.
                    int maxwidth = pnlDetail.Width - (8 + this.picDetailButton.Width + 16);
                    lblDetail.MaximumSize = new Size(maxwidth, 0);
                    // Sets the collapsed caption and height first, so the label's measured height
                    // is known when it is centred on the next line.
                    showDetailMessage(false);
                    lblDetail.Top = (pnlDetail.Height - lblDetail.Height) / 2;
                    panelTop += pnlDetail.Height;
                }
                else
                    pnlDetail.Visible = false;

                // Bottom buttons:
                //----------------
                Graphics g = this.CreateGraphics();
                // Buttons are laid out left to right from x = 10: Button3, then Button2, then
                // Button1. Example with three minimum-width buttons: lefts 10, 106 and 202, ending
                // with Position_X 202 + 86 + 43 = 331.
                int Position_X = ButtonConst.GAP;
                int buttonWidth = 0;

                if (inButton3Text != null)
                {
                    Button3.Text = inButton3Text;
                    // Width is the measured caption plus 15 px, raised to the 86 px minimum.
                    buttonWidth = (int)g.MeasureString(inButton3Text, this.Font).Width + ButtonConst.TEXT_MARGIN;
                    if (buttonWidth < ButtonConst.MIN_WIDTH) buttonWidth = ButtonConst.MIN_WIDTH;
                    Button3.Width = buttonWidth;
                    Button3.Left = Position_X;
                    Position_X += buttonWidth + ButtonConst.GAP;
                    Button3.Visible = true;
                }

                if (inButton2Text != null)
                {
                    Button2.Text = inButton2Text;
                    buttonWidth = (int)g.MeasureString(inButton2Text, this.Font).Width + ButtonConst.TEXT_MARGIN;
                    if (buttonWidth < ButtonConst.MIN_WIDTH) buttonWidth = ButtonConst.MIN_WIDTH;
                    Button2.Width = buttonWidth;
                    Button2.Left = Position_X;
                    Position_X += buttonWidth + ButtonConst.GAP;
                    Button2.Visible = true;
                }

                Button1.Text = inButton1Text;
                buttonWidth = (int)g.MeasureString(inButton1Text, this.Font).Width + ButtonConst.TEXT_MARGIN;
                g.Dispose();
                if (buttonWidth < ButtonConst.MIN_WIDTH) buttonWidth = ButtonConst.MIN_WIDTH;
                Button1.Width = buttonWidth;
                Button1.Left = Position_X;
                // After the last button the trailing margin is LEFT (43) rather than GAP.
                Position_X += buttonWidth + ButtonConst.LEFT;

                // If the row is wider than the client area, the outer width becomes the row width
                // plus the measured border sum.
                if (Position_X > this.ClientRectangle.Width)
                    this.Width = Position_X + FormConst.SumBorderSize;

                // Form title:
                if (inTitle != null)
                    this.Text = inTitle;
                else
                    this.Text = " " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Name;
                     
                // Blocks until a handler sets DialogResult; _result then holds that handler's
                // value.
                base.ShowDialog();
                return _result;
            }
        }
        // Enums:
        public enum iconType
        {
            NONE, INFORMATION, QUESTION, WARNING, ERROR
        }
        /// <summary>
        /// Presets that the show overloads turn into fixed captions: one button for OK or CLOSE,
        /// two for YES_NO.
        /// </summary>
        public enum buttonType
        {
            OK = 0, CLOSE = 1, YES_NO = 2
        }
        /// <summary>
        /// The BUTTONn names alias YES, NO and CANCEL by position. Button3 and Escape both give
        /// CANCEL (3).
        /// </summary>
        public enum result
        {
            NONE = 0, YES = 1, BUTTON1 = 1, NO = 2, BUTTON2 = 2, CANCEL = 3, BUTTON3 = 3
        }
        // end Enums-----------------------

        // Public Methods:
        //-----------------------
        public static result show(string inMessage)
        {
            // Shows a single fixed-caption button with no title, detail or icon. The dialog's
            // result is ignored and NONE is always returned.
            show(inMessage, null, null, "بستن", null, null, iconType.NONE);
            return result.NONE;
        }

        /// <summary>
        /// A value outside the three defined presets falls to default and returns NONE without
        /// showing anything.
        /// </summary>
        public static result show(string inMessage, string inTitle, buttonType inButton, iconType inIcon)
        {
            switch (inButton)
            {
                case buttonType.OK:
                    return show(inMessage, inTitle, null, "تایید", null, null, inIcon);

                case buttonType.CLOSE:
                    return show(inMessage, inTitle, null, "بستن", null, null, inIcon);

                case buttonType.YES_NO:
                    return show(inMessage, inTitle, null, "بله", "خیر", null, inIcon);

                default:
                    return result.NONE;
            }
        }

        /// <summary>
        /// Same preset mapping as above, with a detail text passed through. With YES_NO, Button1
        /// maps to YES and Button2 to NO.
        /// </summary>
        public static result show(string inMessage, string inTitle, string inDetail, buttonType inButton, iconType inIcon)
        {
            switch (inButton)
            {
                case buttonType.OK:
                    return show(inMessage, inTitle, inDetail, "تایید", null, null, inIcon);

                case buttonType.CLOSE:
                    return show(inMessage, inTitle, inDetail, "بستن", null, null, inIcon);

                case buttonType.YES_NO:
                    return show(inMessage, inTitle, inDetail, "بله", "خیر", null, inIcon);

                default:
                    return result.NONE;
            }
        }
        
        /// <summary>
        /// The public order is title then detail, while the internal ShowDialog takes detail then
        /// title. The using block disposes the form and its sound worker once the modal dialog
        /// returns.
        /// </summary>
        public static result show(string inMainMessage, string inTitle, string inDetailMessage, string inButton1, string inButton2, string inButton3, iconType inIcon)
        {
            using (_frmMessageDialog dialog = new _frmMessageDialog())
            {
                return dialog.ShowDialog(inMainMessage, inDetailMessage, inTitle, inButton1, inButton2, inButton3, inIcon);
            }
        }
    }
}
