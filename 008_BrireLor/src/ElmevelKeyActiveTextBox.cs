using System;
using System.Windows.Forms;
using System.ComponentModel;
namespace BrireLor
{
	public class ElmevelKeyActiveTextBox : TextBox
	{
		/// <summary>
		/// Both flags start false and are read on every key-down, so Return, Page Up and Page Down
		/// act normally unless the constructor or a caller turns them on.
		/// </summary>
		bool enterEnabled = false;
		bool pageUpDownEnabled = false;
		private System.ComponentModel.IContainer components = null;
		public ElmevelKeyActiveTextBox()
		{
			// Both keys stay off unless in design mode or the AppDomain friendly name starts with
			// "ELMEVEL" (case-insensitive via ToUpper); InitializeComponent runs only here, so
			// components may stay null.
			if (ElmevelProperties.IsInDesignMode() || AppDomain.CurrentDomain.FriendlyName.ToUpper().IndexOf("ELMEVEL") == 0)
			{
				InitializeComponent();
				this.ElmevelEnterEnabled=true;
				this.ElmevelPageUpPageDownEnabled=true;
			}
		}
		[Category("ElmevelProperties")]
		public bool ElmevelEnterEnabled
		{
			get { return enterEnabled; }
			set { enterEnabled = value; }
		}
		[Category("ElmevelProperties")]
		public bool ElmevelPageUpPageDownEnabled
		{
			get { return pageUpDownEnabled; }
			set { pageUpDownEnabled = value; }
		}
		/// <summary>
		/// Return and Page Down queue a Tab keystroke and Page Up queues Shift+Tab (the "+"
		/// prefix); a matched key skips base.OnKeyDown, so KeyDown subscribers never see it.
		/// </summary>
		protected override void OnKeyDown(KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Return && ElmevelEnterEnabled)
			{
				SendKeys.Send("{TAB}");
				// Suppressing the key press keeps the original key from also being handled by the
				// text box itself.
				e.SuppressKeyPress = true;
			}
			else if (e.KeyCode == Keys.Next && ElmevelPageUpPageDownEnabled)
			{
				SendKeys.Send("{TAB}");
				e.SuppressKeyPress = true;
			}
			else if (e.KeyCode == Keys.Prior && ElmevelPageUpPageDownEnabled)
			{
				SendKeys.Send("+{TAB}");
				e.SuppressKeyPress = true;
			}
			else
				base.OnKeyDown(e);
		}
		protected override void Dispose(bool disposing)
		{
			// The null check is needed because the container exists only when InitializeComponent
			// ran.
			if (disposing && components != null)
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
