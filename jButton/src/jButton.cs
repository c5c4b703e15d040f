/*
 * Draws one of four caller-supplied images at the control's top-left corner, choosing it by a
 * recorded mode, and sizes the control to the last non-null image assigned. The mouse handlers and
 * the EnabledChanged handler draw their new image at once and record the mode. The Paint handler
 * redraws whichever image that mode selects, so a repaint shows the last state again. Hovering
 * with no button held selects Raised, pressing selects Pressed, and releasing or leaving selects
 * Flat while enabled. Toggling Enabled selects Flat or Disabled, and a null image for a mode
 * records the mode but draws nothing.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
namespace jButton {
	public class jButton : UserControl	{
		/// <summary>
		/// Each value picks one of the four image slots; the mode field holds one of them and the
		/// Paint handler switches on it.
		/// </summary>
		public enum ImageModeOptions
		{
			Flat = 0,
			Raised = 1,
			Pressed = 2,
			Disabled = 3
		}//End Enum
		//Component Designer generated code
		[System.Diagnostics.DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.Name = "jButton";
			this.Size = new Size(150, 88);
		}//End Sub
		#region " Declarations "
		/// <summary>
		/// Dispose releases this only when it is non-null.
		/// </summary>
		private IContainer components = null;
		private Image m_ImageFlat;
		private Image m_ImageRaised;
		private Image m_ImagePressed;
		private Image m_ImageDisabled;
		/// <summary>
		/// Starts as Flat, so until a mouse or enabled event arrives, painting draws ImageFlat.
		/// </summary>
		private ImageModeOptions m_ImageMode = ImageModeOptions.Flat;
		private System.Windows.Forms.Timer RestoreTmr;
		#endregion
		#region " New "
		public jButton(){
			this.Paint += new PaintEventHandler(this.jButton_Paint);
			this.MouseDown += new MouseEventHandler(this.jButton_MouseDown);
			this.MouseMove += new MouseEventHandler(this.jButton_MouseMove);
			this.MouseUp += new MouseEventHandler(this.jButton_MouseUp);
			this.MouseLeave += new EventHandler(this.jButton_MouseLeave);
			this.EnabledChanged += new EventHandler(this.jButton_EnabledChanged);
			this.Load += new EventHandler(this.jButton_Load);
			// Created here and switched off in the Load handler.
			RestoreTmr = new System.Windows.Forms.Timer();
			//Required by the Component Designer
			InitializeComponent();
		}//End Sub
		#endregion
		#region " Dispose "
		protected override void Dispose(bool disposing)
		{
			if (disposing) {
				if (components != null) {
					components.Dispose();
				}
			}//End If
			base.Dispose(disposing);
		}//End Sub
		#endregion
		#region " ImageFlat "
		/// <summary>
		/// Top Level Image When Flat.
		/// <para>Note: Button Is Currently Only Able To Display One Image </para>
		/// </summary>
		public Image ImageFlat {
			get { return m_ImageFlat; }
			set {
				// Storing and then snapping means the control takes the size of whichever image
				// was assigned last, e.g. a 64x32 flat image followed by an 80x40 raised image
				// leaves the control 80x40.
				m_ImageFlat = value;
				this.SnapToImage(value);
			}//End Set
		}//End Property
		#endregion
		#region " ImageRaised "
		/// <summary>
		/// Top Level Image When Raised.
		/// <para>Note: Button Is Currently Only Able To Display One Image</para>
		/// </summary>
		public Image ImageRaised {
			get { return m_ImageRaised; }
			set {
				m_ImageRaised = value;
				this.SnapToImage(value);
			}//End Set
		}//End Property
		#endregion
		#region " ImagePressed "
		/// <summary>
		/// Top Level Image When Pressed.
		/// <para>Note: Button Is Currently Only Able To Display One Image</para>
		/// </summary>
		public Image ImagePressed {
			get { return m_ImagePressed; }
			set {
				m_ImagePressed = value;
				this.SnapToImage(value);
			}//End Set
		}//End Property
		#endregion
		#region " ImageDisabled "
		/// <summary>
		/// Top Level Image When Disabled.
		/// <para>Note: Button Is Currently Only Able To Display One Image</para>
		/// </summary>
		public Image ImageDisabled {
			get { return m_ImageDisabled; }
			set {
				m_ImageDisabled = value;
				this.SnapToImage(value);
			}//End Set
		}//End Property
		#endregion
		#region " ImageMode "
		/// <summary>
		/// Image used to draw the button surface (Flat,Raised,Pressed,Disabled).
		/// </summary>
		public ImageModeOptions ImageMode {
			// Has no setter, so only the press, raise and restore helpers and the EnabledChanged
			// handler change the mode.
			get { return m_ImageMode; }
		}//End Property
		#endregion
		#region " PressButton "
		/// <summary>
		/// Display Pressed Image And Set Mode To Press.
		/// </summary>
		private void PressButton()
		{
			if ((ImagePressed != null)) {
				// Draws unscaled at 0,0 on the control surface, so a picture larger than the
				// control is clipped and a smaller one leaves the rest of the surface as it was.
				using (Graphics g = this.CreateGraphics()) g.DrawImageUnscaled(ImagePressed, 0, 0);
			}//End If
			m_ImageMode = ImageModeOptions.Pressed;
		}//End Sub
		#endregion
		#region " RaiseButton "
		/// <summary>
		/// Display Raised Image And Set Mode to Raised.
		/// </summary>
		private void RaiseButton()
		{
			if ((ImageRaised != null)) {
				using (Graphics g = this.CreateGraphics()) g.DrawImageUnscaled(ImageRaised, 0, 0);
			}
			m_ImageMode = ImageModeOptions.Raised;
		}//End Sub
		#endregion
		#region " RestoreButton "
		/// <summary>
		/// Display Flat Image And Set Mode To Flat.
		/// </summary>
		private void RestoreButton()
		{
			if ((ImageFlat != null)) {
				using (Graphics g = this.CreateGraphics()) g.DrawImageUnscaled(ImageFlat, 0, 0);
			}
			m_ImageMode = ImageModeOptions.Flat;
		}//End Sub
		#endregion
		#region " SnapToImage "
		private void SnapToImage(Image Pic)
		{
			// A null image returns early and keeps the current size, so clearing an image slot
			// never shrinks the control.
			if (Pic == null) {
				return;
			}
			Width = Pic.Size.Width;
			Height = Pic.Size.Height;
		}//End Sub
		#endregion
		#region " Events "
		#region " Button Load "
		private void jButton_Load(object sender, EventArgs e)
		{
			RestoreTmr.Enabled = false;
		}//End Sub
		#endregion
		#region " Button Paint "
		private void jButton_Paint(object sender, PaintEventArgs e)
		{
			// Repeats whatever image the last state change drew; a mode whose image slot is null
			// draws nothing here.
			switch (ImageMode) {
				case ImageModeOptions.Flat:
					if ((ImageFlat != null)) {
						e.Graphics.DrawImageUnscaled(ImageFlat, 0, 0);
					} //End If
					break;
				case ImageModeOptions.Pressed:
					if ((ImagePressed != null)) {
						e.Graphics.DrawImageUnscaled(ImagePressed, 0, 0);
					} //End If
					break;
				case ImageModeOptions.Raised:
					if ((ImageRaised != null)) {
						e.Graphics.DrawImageUnscaled(ImageRaised, 0, 0);
					} //End If
					break;
				case ImageModeOptions.Disabled:
					if ((ImageDisabled != null)) {
						e.Graphics.DrawImageUnscaled(ImageDisabled, 0, 0);
					} //End If
					break;
			}//End Select
		}//End Sub
		#endregion
		#region " Button MouseDown "
		private void jButton_MouseDown(object sender, MouseEventArgs e)
		{
			this.PressButton();
		}//End Sub
		#endregion
		#region " Button MouseMove "
		private void jButton_MouseMove(object sender, MouseEventArgs e)
		{
			// Only hovering with no button held shows the raised image, so moving while a button
			// is down keeps the pressed image.
			if (e.Button == MouseButtons.None) {
				this.RaiseButton();
			}
		}//End Sub
		#endregion
		#region " Button MouseUp "
		private void jButton_MouseUp(object sender, MouseEventArgs e)
		{
			// While disabled, a release leaves the Disabled mode and image in place instead of
			// switching back to Flat.
			if (this.Enabled == true) {
				this.RestoreButton();
			}
		}//End Sub
		#endregion
		#region " Button MouseLeave "
		private void jButton_MouseLeave(object sender, EventArgs e)
		{
			// Same guard as on release, so leaving a disabled button keeps it showing the disabled
			// image.
			if(this.Enabled == true) {
				this.RestoreButton();
			}
		}//End Sub
		#endregion
		#region " Button EnabledChanged "
		private void jButton_EnabledChanged(object sender, EventArgs e)
		{
			// Re-enabling always returns to Flat, even with the pointer over the control; the next
			// mouse move switches it to Raised.
			if (this.Enabled == true) {
				if ((ImageFlat != null)) {
					using (Graphics g = this.CreateGraphics()) g.DrawImageUnscaled(ImageFlat, 0, 0);
				} //End If
				m_ImageMode = ImageModeOptions.Flat;
			} else {
				if ((ImageDisabled != null)) {
					using (Graphics g = this.CreateGraphics()) g.DrawImageUnscaled(ImageDisabled, 0, 0);
				} //End If
				m_ImageMode = ImageModeOptions.Disabled;
			}//End If
		}//End Sub
		#endregion
		#endregion
	}//End Class
}//End Namespace
