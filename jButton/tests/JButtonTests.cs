/*
 * Checks with xUnit how a jButton chooses its image mode, calling the protected mouse handlers
 * through a subclass so that no window or real input is needed. Each test builds a fresh button
 * with four bitmaps through NewButton, steps it through mouse and Enabled changes, and asserts the
 * mode after each step. The tests also check the size the button takes from its images and that
 * the flat image is what gets drawn.
 */
using System.Drawing;
using System.Windows.Forms;
using Xunit;
using Mode = jButton.jButton.ImageModeOptions;

namespace jButton.Tests
{
    public class JButtonTests
    {
        /// <summary>
        /// Raises the mouse events the way the window system does, through the control's own handlers.
        /// </summary>
        private class MouseButton : jButton
        {
            /// <summary>
            /// The held argument becomes the event's Button: None stands for hovering and Left for
            /// dragging with the button down. The point (5, 5) lies inside every image.
            /// </summary>
            public void Move(MouseButtons held) { OnMouseMove(new MouseEventArgs(held, 0, 5, 5, 0)); }
            public void Press() { OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)); }
            public void Release() { OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)); }
            public void Leave() { OnMouseLeave(System.EventArgs.Empty); }
        }

        private static MouseButton NewButton()
        {
            MouseButton button = new MouseButton();
            button.ImageFlat = new Bitmap(64, 32);
            button.ImageRaised = new Bitmap(64, 32);
            button.ImagePressed = new Bitmap(64, 32);
            // ImageDisabled is larger than the other images, so the 80x40 size the tests assert is
            // this image's size and not the 64x32 of the others.
            button.ImageDisabled = new Bitmap(80, 40);
            return button;
        }

        [Fact]
        public void ButtonFollowsTheMouseAndEnabledState()
        {
            using (MouseButton button = NewButton())
            {
                Assert.Equal(new Size(80, 40), button.Size);
                Assert.Equal(Mode.Flat, button.ImageMode);
                button.Move(MouseButtons.None);
                Assert.Equal(Mode.Raised, button.ImageMode);
                button.Press();
                Assert.Equal(Mode.Pressed, button.ImageMode);
                button.Release();
                Assert.Equal(Mode.Flat, button.ImageMode);
                button.Move(MouseButtons.None);
                button.Leave();
                Assert.Equal(Mode.Flat, button.ImageMode);
                button.Enabled = false;
                Assert.Equal(Mode.Disabled, button.ImageMode);
                button.Enabled = true;
                Assert.Equal(Mode.Flat, button.ImageMode);
                ((Bitmap)button.ImageFlat).SetPixel(1, 1, Color.Red);
                // The red pixel set on ImageFlat just before must appear in the rendering. That
                // holds only if the button draws from the Bitmap object it was given, not from a
                // copy made when the image was assigned.
                using (Bitmap shown = new Bitmap(80, 40))
                {
                    button.DrawToBitmap(shown, new Rectangle(0, 0, 80, 40));
                    Assert.Equal(Color.Red.ToArgb(), shown.GetPixel(1, 1).ToArgb());
                }
            }
        }

        [Fact]
        public void MoveWithAButtonHeldKeepsPressed()
        {
            using (MouseButton button = NewButton())
            {
                button.Press();
                button.Move(MouseButtons.Left);
                Assert.Equal(Mode.Pressed, button.ImageMode);
            }
        }

        [Fact]
        public void ReleaseOrLeaveWhileDisabledKeepsDisabled()
        {
            using (MouseButton button = NewButton())
            {
                button.Enabled = false;
                button.Release();
                Assert.Equal(Mode.Disabled, button.ImageMode);
                button.Leave();
                Assert.Equal(Mode.Disabled, button.ImageMode);
            }
        }

        [Fact]
        public void NullImageKeepsTheSize()
        {
            using (MouseButton button = NewButton())
            {
                button.ImageFlat = null;
                // Setting an image to null must leave the size taken from the earlier images
                // unchanged, and the property must read back as null.
                Assert.Equal(new Size(80, 40), button.Size);
                Assert.Null(button.ImageFlat);
            }
        }
    }
}
