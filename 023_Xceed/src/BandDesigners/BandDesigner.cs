/*
 * Provides the Windows Forms design-time behaviour for Band controls. It locks the band in place,
 * hides a set of properties from the property grid, and lets mouse input on the caption bar reach
 * the control. It also draws a selection frame while the band is selected and refuses child
 * controls while the band is horizontal. Initialize stores the band and hooks its child add and
 * remove events, and Dispose unhooks them.
 */
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using Xceed.Chart.UIControls;

namespace BandDesigners
{
	internal class BandDesigner : ParentControlDesigner
	{
		public override void Initialize( IComponent component )
		{
			base.Initialize( component );

			// Initialize assumes the component is a Band, and this stored reference is compared
			// with Control in OnPaintAdornments and Dispose.
			band = component as Band;
			
			band.ControlAdded   += new ControlEventHandler( this.OnControlAdded );
			band.ControlRemoved += new ControlEventHandler( this.OnControlRemoved );

			this.DrawGrid = false;	
		}
		
		public override SelectionRules SelectionRules
		{
			get
			{
				// Locked gives the band no move or resize handles on the design surface.
				return SelectionRules.Locked;
			}
		}

		protected override void PreFilterProperties( System.Collections.IDictionary properties )
		{
			// Eleven properties, whose names come from the catalog by index, are dropped before
			// the base filtering runs; removing a key the dictionary lacks leaves it unchanged.
			properties.Remove(GlyphCatalog.GetString(18));
			properties.Remove(GlyphCatalog.GetString(52));
			properties.Remove(GlyphCatalog.GetString(72));
			properties.Remove(GlyphCatalog.GetString(88));
			properties.Remove(GlyphCatalog.GetString(124));
			properties.Remove(GlyphCatalog.GetString(136));
			properties.Remove(GlyphCatalog.GetString(162));
			properties.Remove(GlyphCatalog.GetString(174));
			properties.Remove(GlyphCatalog.GetString(200));
			properties.Remove(GlyphCatalog.GetString(224));
			properties.Remove(GlyphCatalog.GetString(262));

			base.PreFilterProperties( properties );
		}		

		protected override bool GetHitTest( Point point )
		{
			if ( this.Control is Band )
			{
				Band band = this.Control as Band;

				// The point is in screen coordinates, so the caption bar's client bounds are
				// converted first; returning true passes the mouse to the band itself.
				if ( band.RectangleToScreen( band.CaptionBar.Bounds ).Contains( point ) )
				{
					return true;
				}
			}

			return base.GetHitTest( point );
		}

		protected override void OnPaintAdornments( PaintEventArgs pe )
		{
			base.OnPaintAdornments( pe );

			if ( this.Control == band )
			{
				ISelectionService selectionService = ( ISelectionService ) this.GetService( typeof( ISelectionService ) );
			
				if ( selectionService.GetComponentSelected( band ) )
				{
					// For a 200x150 band with CaptionSize 20, the outer frame is (1,1,197,127) and
					// the inner one, shrunk by 4 on each side, is (5,5,189,119).
					Rectangle frontFrameRect = new Rectangle( 1, 1, band.Width - 3, band.Height - band.CaptionSize - 3 );
					Rectangle backFrameRect = frontFrameRect;
					backFrameRect.Inflate( -4, -4 );
					ControlPaint.DrawSelectionFrame( pe.Graphics, true, frontFrameRect, backFrameRect, SystemColors.ControlDark );
				}
			}
		}

		public override bool CanParent( Control control )
		{
			// While horizontal, the band accepts no dropped control of any kind.
			if ( this.Control is Band && ((Band)this.Control).CurrentState == Orientation.Horizontal )
				return false;
			return base.CanParent( control );
		}

		protected override void Dispose( bool disposing )
		{
			// The handlers are detached only from the same band they were attached to in
			// Initialize.
			if ( this.Control == band )
			{
				band.ControlAdded   -= new ControlEventHandler( this.OnControlAdded );
				band.ControlRemoved -= new ControlEventHandler( this.OnControlRemoved );
			}

			base.Dispose( disposing );
		}

		private void OnControlAdded( object sender, ControlEventArgs e )
		{
		}

		private void OnControlRemoved( object sender, ControlEventArgs e )
		{
		}

		internal Band band = null;
	}
}
