/*
 * A combo box that turns Enter and Page Down into a Tab keystroke and Page Up into Shift+Tab, so
 * these keys move focus between controls. The constructor enables both key options only when
 * ElmevelProperties.IsInDesignMode returns true or the application domain name starts with
 * ELMEVEL. Otherwise it returns early, both flags stay false, and OnKeyDown passes every key to
 * the base combo box.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace BrireLor
{
    public class ElmevelKeyActiveComboBox : ComboBox
    {
        private System.ComponentModel.IContainer components = null;

        public ElmevelKeyActiveComboBox()
        {
            bool isKeyActive = ElmevelProperties.IsInDesignMode();

            if (isKeyActive == false)
            {
                // This is true only when the domain name starts with "ELMEVEL", in any case;
                // IndexOf returns 0 then and -1 when absent.
                isKeyActive = AppDomain.CurrentDomain.FriendlyName.ToUpper().IndexOf("ELMEVEL") == 0;

                // Returning here skips InitializeComponent, so components stays null and Dispose
                // has nothing extra to release.
                if (isKeyActive == false)
                    return;
            }

            InitializeComponent();

            ElmevelEnterEnabled = true;
            ElmevelPageUpPageDownEnabled = true;
        }

        bool _enterEnabled;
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

        bool _pageUpPageDownEnabled;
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

        protected override void OnKeyDown(System.Windows.Forms.KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return && ElmevelEnterEnabled == true)
            {
                SendKeys.Send("{TAB}");
                // Suppressing the key stops the combo box from also acting on it after the Tab is
                // queued.
                e.SuppressKeyPress = true;
            }
            else if (e.KeyCode == Keys.Next && ElmevelPageUpPageDownEnabled == true)
            {
                SendKeys.Send("{TAB}");
                e.SuppressKeyPress = true;
            }
            else if (e.KeyCode == Keys.Prior && ElmevelPageUpPageDownEnabled == true)
            {
                // In SendKeys syntax the plus sign means Shift, so Page Up moves focus backward.
                SendKeys.Send("+{TAB}");
                e.SuppressKeyPress = true;
            }
            else
                base.OnKeyDown(e);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
    }
}
