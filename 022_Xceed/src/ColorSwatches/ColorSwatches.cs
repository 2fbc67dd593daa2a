/*
 * Covers the swatch item painted inside the colour palette and the popup form that hosts that
 * palette. ColorSwatch holds one colour and paints it either over a grey and white checkerboard or
 * with alpha forced to 255, depending on u332p1MOqZ. ColorPickerForm builds a ColorPalette plus a
 * "more" button, then on load subscribes to the palette's H21xZx7CGi event and sizes itself around
 * the palette. It takes mouse capture so it can forward moves and clicks to the palette by hand
 * and close itself on a click outside. A pick from the palette or from the system ColorDialog is
 * stored in SelectedColor and read back through the Color property.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

using fsGgWcN3tbpPo7BRpr;
using ColorPicking;

namespace ColorSwatches
{
	/// <summary>
	/// Pairs a colour with the item behaviour inherited from EffectBrush.
	/// </summary>
	internal class ColorSwatch : EffectBrush
	{
		protected Color SwatchColor;

		public ColorSwatch(t8Jg3ci7lna8egFweX.EffectPreviewBox zoneOwner, Color color, int itemSize)
			: base(zoneOwner, itemSize)
			{
				SwatchColor = color;
			}

    // ------------------------------
    public Color Color
    {
      get
      {
        return SwatchColor;
      }
    } // Color

    // ------------------------------
    public override void OnPanelPaintContents(Graphics gfx)
    {
      Color clr;

      if(u332p1MOqZ)
      {
        clr = SwatchColor;
      }
      else
      {
        clr = Color.FromArgb(0xFF, SwatchColor);                               
      }

      Rectangle rect = AFjHwJgGJC();

      // When u332p1MOqZ is set, a checkerboard is drawn first so translucency shows through. For
      // example, SetAlpha(128) on red gives (128,255,0,0), drawn half over the checkerboard.
      // Without the flag the same swatch paints as opaque (255,255,0,0).
      if(u332p1MOqZ)
      {
        System.Drawing.Drawing2D.HatchBrush hb = new System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LargeCheckerBoard, Color.Gray, Color.White);
        gfx.FillRectangle( hb, rect );
        hb.Dispose();
        clr = SwatchColor;
      }
      else   
      {
        clr = Color.FromArgb(0xFF,SwatchColor);
      }

      SolidBrush brush = new SolidBrush( clr );
      Pen pen    = new Pen( Color.Black,1 );
      gfx.FillRectangle( brush, rect );
      // The one-pixel black outline is drawn after the fill so it stays visible.
      gfx.DrawRectangle( pen, rect );

      pen.Dispose();
      brush.Dispose();
    } // OnPanelPaintContents

    // ------------------------------
    public override object Clone()
    {
      // Color is a struct, so the clone gets its own SwatchColor, and SetAlpha on the clone leaves
      // the original unchanged.
      return this.MemberwiseClone();
    } // Clone

    // ------------------------------
    public override void SetAlpha(int alpha)
    {
      // Keeps the RGB channels and replaces only alpha.
      SwatchColor = Color.FromArgb(alpha, SwatchColor);
    } // SetAlpha
	} // ColorSwatch
} // namespace ColorSwatches

namespace ColorPickerDialogs
{
	internal class ColorPickerForm : System.Windows.Forms.Form
	{
		private Button cancelBtn;
		private Button btnMore;
		private ColorPicking.ColorPalette m_ColorGallery;
		private System.ComponentModel.Container components;
		/// <summary>
		/// Starts as the colour passed to the constructor and is overwritten only by a pick.
		/// </summary>
		protected Color SelectedColor;
		protected int buttonHeight;

    // -------------------
		public ColorPickerForm(Point position, Color currentColor)
		{
			// The cancel button is created here but only sized, wired and added in OnFormLoad.
			cancelBtn = new System.Windows.Forms.Button();
			this.Size = new System.Drawing.Size(185, 144);
			this.Location = position;
			SelectedColor = currentColor;
			InitializeComponent();
		} // ColorPickerForm

    // -------------------
		protected override void Dispose( bool disposing )
		{
			if( disposing && (components != null) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		} // Dispose

		#region Windows Form Designer generated code

    // -------------------
		private void InitializeComponent()
		{
			this.btnMore = new System.Windows.Forms.Button();
			this.m_ColorGallery = new ColorPicking.ColorPalette(new System.Drawing.Size(2, 2), new System.Drawing.Size(21, 21), ebp7slHHKQLNuCG0opn.ChartContext.Default);
			this.SuspendLayout();
			// btnMore
			this.btnMore.Location = new System.Drawing.Point(4, 117);
			this.btnMore.Name = Native.Patching.NativeLoader.DecryptString(6866);
			this.btnMore.Size = new System.Drawing.Size(175, 23);
			this.btnMore.TabIndex = 1;
			this.btnMore.Text = Native.Patching.NativeLoader.DecryptString(6904);
			this.btnMore.Click += new System.EventHandler(this.btnMore_Click);
			// m_ColorGallery
			this.m_ColorGallery.IwBx5t41BY(false);
			this.m_ColorGallery.lumxL4hS62(false);
			this.m_ColorGallery.WUKxuyrZQG(ebp7slHHKQLNuCG0opn.ChartContext.Default);
			this.m_ColorGallery.Location = new System.Drawing.Point(-2, -3);
			this.m_ColorGallery.tHMx9JUE93(false);
			this.m_ColorGallery.YrwxC2cRdb(8);
			this.m_ColorGallery.Bb8xpcECeu(8);
			this.m_ColorGallery.Name = Native.Patching.NativeLoader.DecryptString(6938);
			this.m_ColorGallery.tLfxRRft8V(new System.Drawing.Size(2,2));
			this.m_ColorGallery.AL2xdunuOo(new System.Drawing.Size(21, 21));
			this.m_ColorGallery.xR92tZiwp3(true);
			this.m_ColorGallery.CooxHMjukr(true);
			this.m_ColorGallery.SetSelectedColor(Color.Black);
			this.m_ColorGallery.sTDxJfrmLR(null);
			this.m_ColorGallery.A8TxfZtJio(-1);
			this.m_ColorGallery.Size = new System.Drawing.Size(201, 111);
			this.m_ColorGallery.TabIndex = 0;
			// ColorPickerForm
			this.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(179, 139);
			this.ControlBox = false;
			this.Controls.Add(this.btnMore);
			this.Controls.Add(this.m_ColorGallery);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = Native.Patching.NativeLoader.DecryptString(6982);
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPopupWindowMouseDown);

			this.Load += new System.EventHandler(this.OnFormLoad);
			this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnPopupWindowMouseMove);
			this.ResumeLayout(false);

		}
		#endregion

		#region Code de gestion des evenements

    // -----------------------------------------
		private void OnFormLoad(object sender, System.EventArgs e)
		{
      // The palette's H21xZx7CGi event is routed to OnColor, which ends the dialog with the
      // palette's selection.
      m_ColorGallery.H21xZx7CGi += new System.EventHandler(this.OnColor);
			// ------------------------
			cancelBtn.Size = new System.Drawing.Size(5,5);
			// A 5x5 button placed at (-10,-10) cannot be seen, but as CancelButton it lets Esc
			// close the form with DialogResult.Cancel.
			cancelBtn.Location = new
				System.Drawing.Point(-10,-10);
			cancelBtn.Click += new
				System.EventHandler(this.OnCancelButtonClick);
			this.Controls.Add(this.cancelBtn);
			cancelBtn.TabIndex = 0;
			cancelBtn.TabStop = false;
			cancelBtn.DialogResult =
				System.Windows.Forms.DialogResult.Cancel;

        this.CancelButton = cancelBtn;

        // Moving the palette to (0,0) makes form client coordinates equal palette coordinates,
        // which the mouse forwarding below relies on.
        m_ColorGallery.Location = new System.Drawing.Point(0, 0);
        m_ColorGallery.AL2xdunuOo(new System.Drawing.Size(21, 21));
        m_ColorGallery.tLfxRRft8V(new System.Drawing.Size(0, 0));
        m_ColorGallery.WUKxuyrZQG(ebp7slHHKQLNuCG0opn.ChartContext.Active);
        m_ColorGallery.YrwxC2cRdb(8);
        m_ColorGallery.SetSelectedColor(SelectedColor);
        m_ColorGallery.lumxL4hS62(true);
        m_ColorGallery.QQj2ofIBIe();
        m_ColorGallery.Invalidate();

        // The form is fitted to the palette's reported size. For example, with s = 168x138, a
        // 23-pixel button and no borders, the height is 23+138+5 = 166 and the button top is 142.
        System.Drawing.Size s = m_ColorGallery.OrA23sy8ql();
			  m_ColorGallery.Width  = s.Width;
        m_ColorGallery.Height = s.Height;

        // These are the non-client border sizes, added back so the client area holds the palette
        // and button exactly.
        int deltaW = this.Width- this.ClientRectangle.Width;
        int deltaH = this.Height- this.ClientRectangle.Height;

        this.Width  = s.Width + deltaW;
        this.Height = (btnMore.Height + s.Height + 5) + deltaH;

        buttonHeight = s.Height+1;
        btnMore.Location = new System.Drawing.Point(0,0);
        btnMore.Width  = s.Width;
        btnMore.Top  = s.Height+4;
        m_ColorGallery.Focus();

        // With capture, mouse events reach this form even outside its bounds, so a click elsewhere
        // can close the popup.
        this.Capture = true;
      } // OnFormLoad

		// ------------------------
    private void OnCancelButtonClick(object sender, System.EventArgs e)
    {
      this.Close();
    } // OnCancelButtonClick

    // ------------------------
		private void OnColor(object sender, System.EventArgs e)
		{
			SelectedColor = m_ColorGallery.GetSelectedColor();
			DialogResult=System.Windows.Forms.DialogResult.OK;
			Close();
    } // OnColor

    // ------------------------
		private void btnMore_Click(object sender, System.EventArgs e)
		{
      ColorDialog cd = new ColorDialog();
				cd.FullOpen=true;
				cd.Color=SelectedColor;
			  // Cancelling the system dialog leaves SelectedColor and DialogResult unchanged, but
			  // the popup still closes.
			  if(cd.ShowDialog()==DialogResult.OK)
			  {
				SelectedColor=cd.Color;
				DialogResult=System.Windows.Forms.DialogResult.OK;
			  } // if(...)
			  cd.Dispose();
			  Close();
		} // btnMore_Click
		#endregion

		#region accessors
    /// <summary>
    /// Equals the constructor's colour unless a pick happened, so callers use DialogResult to tell
    /// whether the colour changed.
    /// </summary>
    public Color Color
		{
			get
			{
				return SelectedColor;
			}
		} // Color
		#endregion

		#region Gestion des evenements de la souris sur le PopupWindow

    // ------------------------
		private void OnPopupWindowMouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Point p = new Point(e.X, e.Y);
			bool clickedInside = this.ClientRectangle.Contains(p);
			
			// Under capture, a click outside the form arrives with coordinates outside
			// ClientRectangle, for example negative ones, and is treated as cancel.
			if(!clickedInside)
			{
				this.OnCancelButtonClick(null, null);
				return;
			}

			Rectangle miniContainerRect = new Rectangle(this.m_ColorGallery.Location, this.m_ColorGallery.ClientSize);
			if(miniContainerRect.Contains(p) != false)
			{
        // The event args are passed unchanged because the palette sits at (0,0).
        m_ColorGallery.aPC2rxvdvN(null, e);
        return;
			}

			// The capture set on load routes the click to the form, so the button's handler is
			// invoked directly.
			miniContainerRect = new Rectangle(this.btnMore.Location, this.btnMore.ClientSize);
			if(miniContainerRect.Contains(p) != false)
			{
				this.btnMore_Click(null, null);
				return;
			}
		} // OnPopupWindowMouseDown
 
    // ------------------------
		private void OnPopupWindowMouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
      // Every move is forwarded, including moves outside the palette, with form-relative
      // coordinates.
      m_ColorGallery.SKu269dYOV(null, e);
    } // OnPopupWindowMouseMove
		#endregion


	} // ColorPickerForm
} // namespace ColorPickerDialogs
