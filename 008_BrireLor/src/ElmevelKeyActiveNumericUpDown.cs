namespace BrireLor
{
    /// <summary>
    /// یک آپ در داون می باشد که به شماره تماس و یا تعداد و امثالهم اختصاص داده شده است 
    /// همچنین زمانی که کنترل فوکس پیدا می کند متن آن به صورت کامل انتخاب می شود
    /// که براحتی کاربر قادر است مقدار جدید را تبت کند
    /// هدف: سرعت عمل در تایپ -  ساده شدن عمل تبت توسط کاربر
    /// </summary>
    public class ElmevelKeyActiveNumericUpDown : System.Windows.Forms.NumericUpDown
    {
        #region Methods

        protected override void OnEnter(System.EventArgs e)
        {
            // Selecting the whole text lets the first typed digit replace the old value.
            this.Select(0, Text.Length);

            base.OnEnter(e);
        }
        /// <summary>
        /// Handled keys skip base.OnKeyDown, so KeyDown subscribers never see them.
        /// SuppressKeyPress also keeps them from reaching KeyPress.
        /// </summary>
        protected override void OnKeyDown(System.Windows.Forms.KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return && ElmevelEnterEnabled)
            {
                System.Windows.Forms.SendKeys.Send("{TAB}");
                e.SuppressKeyPress = true;
            }
            else if (e.KeyCode == System.Windows.Forms.Keys.Next && ElmevelPageUpPageDownEnabled)
            {
                System.Windows.Forms.SendKeys.Send("{TAB}");
                e.SuppressKeyPress = true;
            }
            else if (e.KeyCode == System.Windows.Forms.Keys.Prior && ElmevelPageUpPageDownEnabled)
            {
                // "+{TAB}" is Shift+Tab, which moves focus to the previous control in tab order.
                System.Windows.Forms.SendKeys.Send("+{TAB}");
                e.SuppressKeyPress = true;
            }
            else
                base.OnKeyDown(e);
        }

        #endregion

         #region Variables

        bool pElmevelEnterEnabled, pElmevelPageUpPageDownEnabled;

        #endregion

        #region Properties

        /// <summary>
        /// اگر دکمه اینتر فعال باشد همانند تب کلید عمل می کند
        /// </summary>
        [System.ComponentModel.Category("ElmevelProperties")]
        public bool ElmevelEnterEnabled
        { get { return pElmevelEnterEnabled; } set { pElmevelEnterEnabled = value; } }

        /// <summary>
        /// این پراپرتی نشان می دهد که کلیدهای پیج آپ و پیج داون همانند شیفت تب و تب عمل می کنند یا خیر؟
        /// </summary>
        [System.ComponentModel.Category("ElmevelProperties")]
        public bool ElmevelPageUpPageDownEnabled
        { get { return pElmevelPageUpPageDownEnabled; } set { pElmevelPageUpPageDownEnabled = value; } }

        #endregion

        #region New

        public ElmevelKeyActiveNumericUpDown()
        {
            // At run time setup only happens when the app domain's friendly name, upper-cased,
            // begins with "ELMEVEL". Otherwise it returns early, both key options stay false and
            // components stays null. In the designer setup always runs.
            if (ElmevelProperties.IsInDesignMode() == false) // اگر در حال طراحی نباشد
                if (System.AppDomain.CurrentDomain.FriendlyName.ToUpper().IndexOf("ELMEVEL") != 0) // فقط زمانی که نام فایل اجرائی با این پیشوند شروع شود کنترل مقداردهی می شود
                    return;

            InitializeComponent();
            ElmevelEnterEnabled = true;
            ElmevelPageUpPageDownEnabled = true;
        }

        #endregion

        #region Designer
        private System.ComponentModel.IContainer components = null;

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
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        }

        #endregion

    }
}
