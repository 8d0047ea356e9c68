/*
 * Tests LMessageBoxPro.show by running each modal call through WhileShown, which acts on the open
 * dialog from a timer tick and then lets show return. The checks cover the result each button
 * gives, the right-to-left layout and button sizing, Escape closing the dialog, the result for
 * unknown button types, and how the detail strip resizes the dialog as it opens and closes.
 */
using System.Windows.Forms;
using DalsaZo;
using Xunit;
using static ElmevelTests.WinFormsHelpers;

namespace ElmevelTests
{
    public class LMessageBoxProTests
    {
        /// <summary>
        /// Shows a dialog with three captions, clicks the one whose text matches, and returns what
        /// show reports.
        /// </summary>
        private static LMessageBoxPro.result pressing(string buttonText)
        {
            return WhileShown(() => LMessageBoxPro.show("پیام", "عنوان", null, "بله", "خیر", "انصراف", LMessageBoxPro.iconType.QUESTION),
                dialog => ((Button)Find(dialog, c => c.Text == buttonText)).PerformClick());
        }

        [Fact]
        public void Show_ReturnsTheButtonPressed()
        {
            Assert.Equal(LMessageBoxPro.result.YES, pressing("بله"));
            Assert.Equal(LMessageBoxPro.result.NO, pressing("خیر"));
            Assert.Equal(LMessageBoxPro.result.CANCEL, pressing("انصراف"));
        }

        [Fact]
        public void Show_DialogIsRightToLeftWithButtonsSizedToText()
        {
            // The caption is long enough that a fixed 86-pixel button could not hold it.
            string longText = "این دکمه متن بسیار بلندی دارد";
            Form seen = null;
            WhileShown(() => LMessageBoxPro.show("پیام", "عنوان", null, longText, null, null, LMessageBoxPro.iconType.ERROR), dialog =>
            {
                seen = dialog;
                Assert.Equal(RightToLeft.Yes, dialog.RightToLeft);
                Assert.Equal("عنوان", dialog.Text);
                Assert.NotNull(Field<PictureBox>(dialog, "picIcon").Image);
                Assert.True(Find(dialog, c => c.Text == longText).Width > 86);
                // A null second caption leaves that button hidden.
                Assert.False(Field<Button>(dialog, "Button2").Visible);
                // Character 27 is Escape; the test expects it to close and dispose the dialog.
                Call(dialog, "OnKeyPress", new KeyPressEventArgs((char)27));
            });
            Assert.True(seen.IsDisposed);
        }

        [Fact]
        public void ShowMessage_ReturnsNoneAndUnknownButtonsShowNothing()
        {
            Assert.Equal(LMessageBoxPro.result.NONE,
                WhileShown(() => LMessageBoxPro.show("پیام"), dialog => ((Button)Find(dialog, c => c.Text == "بستن")).PerformClick()));
            // These calls are not wrapped in WhileShown, so they must return NONE without waiting
            // on a modal dialog.
            Assert.Equal(LMessageBoxPro.result.NONE, LMessageBoxPro.show("پیام", "عنوان", (LMessageBoxPro.buttonType)7, LMessageBoxPro.iconType.NONE));
            Assert.Equal(LMessageBoxPro.result.NONE, LMessageBoxPro.show("پیام", "عنوان", "جزییات", (LMessageBoxPro.buttonType)7, LMessageBoxPro.iconType.NONE));
        }

        [Fact]
        public void DetailStrip_OpensToTheDetailAndClosesAgain()
        {
            WhileShown(() => LMessageBoxPro.show("پیام", "عنوان", "Line one\nLine two\nLine three", LMessageBoxPro.buttonType.OK, LMessageBoxPro.iconType.INFORMATION), dialog =>
            {
                Panel detail = Field<Panel>(dialog, "pnlDetail");
                Label text = Field<Label>(dialog, "lblDetail");
                int closedHeight = dialog.Height;
                // The strip starts at 25 pixels.
                Assert.Equal(25, detail.Height);

                Call(detail, "OnClick", System.EventArgs.Empty);
                Assert.Equal("Line one\nLine two\nLine three", text.Text);
                // Opened, the strip grows to 8 pixels below the label, and the dialog grows by the
                // same amount. If the label bottom were 60, the strip would be 68 and the dialog
                // 43 taller.
                Assert.Equal(text.Bottom + 8, detail.Height);
                Assert.Equal(closedHeight + detail.Height - 25, dialog.Height);

                Call(detail, "OnClick", System.EventArgs.Empty);
                Assert.Equal(25, detail.Height);
                Assert.Equal(closedHeight, dialog.Height);
                // Closing restores both heights and puts the placeholder text back in the label.
                Assert.Equal("جزییات بیشتر . . .", text.Text);
                dialog.Close();
            });
        }
    }
}
