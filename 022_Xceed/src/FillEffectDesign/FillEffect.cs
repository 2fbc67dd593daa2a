using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Runtime.CompilerServices;

using Xceed.Chart.UIControls;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;

namespace FillEffectDesign
{
#region Class FillEffectEditor
	/// <summary>
	/// UI type editor for fill effects.
	/// </summary>
	internal class FillEffectEditor : UITypeEditor
	{
	#region Constructors

		[MethodImpl( MethodImplOptions.NoInlining )]
		public FillEffectEditor()
		{
		}

	#endregion
		
	#region Utility Methods

		[MethodImpl( MethodImplOptions.NoInlining )]
		public override UITypeEditorEditStyle GetEditStyle( ITypeDescriptorContext context )
		{
			return UITypeEditorEditStyle.Modal;
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public override bool GetPaintValueSupported( ITypeDescriptorContext context )
		{
			return true;
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public override void PaintValue( System.Drawing.Design.PaintValueEventArgs e )
		{
			// The as cast sends null and non-fill values to the base painter instead of throwing.
			Xceed.Chart.Standard.FillEffect fillEffect = e.Value as Xceed.Chart.Standard.FillEffect;

			if( fillEffect == null )
			{
				// The value is not a valid Fill Effect, let the base class do its job.
				base.PaintValue( e );
				return;
			}
		
			// The preview is rendered at the cell's size and disposed right after drawing.
			using( System.Drawing.Bitmap bitmap = fillEffect.CreatePreviewBitmap( e.Bounds.Size ) )
				e.Graphics.DrawImage( bitmap, e.Bounds );
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public override object EditValue( ITypeDescriptorContext context, IServiceProvider provider, object o )
		{
			// A direct cast throws if the value is some other type; a null value passes through as
			// null.
			Xceed.Chart.Standard.FillEffect fillEffect = ( Xceed.Chart.Standard.FillEffect )o;

			FillEffectDialog frmDesigner = new FillEffectDialog( ref fillEffect );

			frmDesigner.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;

			// Cancel hands back the incoming object untouched, so the property keeps its original
			// value.
			if( frmDesigner.ShowDialog() == System.Windows.Forms.DialogResult.Cancel )
				return o;

			return frmDesigner.GetFillEffect();
		}

	#endregion
	}
#endregion
}

namespace FillEffects
{
#region Class FillEffectState
	
	/// <summary>
	/// Holds a fill effect's material and mapping. A part whose Include flag is set follows the
	/// fill effect: CopyFrom captures it and ApplyTo leaves it alone. A part whose flag is clear
	/// keeps its own values, which ApplyTo writes into the fill effect.
	/// </summary>
	internal class FillEffectState
	{
	#region Fields

		public bool			IncludeMapping;
		public bool			IncludeMaterial;
		public FillEffectMapping Mapping;
		public Material		Material;

	#endregion

	#region CTOR / DTOR

		/// <summary>
		/// Both parts are included by default.
		/// </summary>
		[MethodImpl( MethodImplOptions.NoInlining )]
		public FillEffectState()
		{
			this.IncludeMapping	= true;
			this.IncludeMaterial	= true;
			this.Material	= new Material();
			this.Mapping	= new FillEffectMapping();
		}

	#endregion

	#region Methods

		// Create a copy of the state object.
		[MethodImpl( MethodImplOptions.NoInlining )]
		public FillEffectState Clone()
		{
			FillEffectState undo = new FillEffectState();

			undo.IncludeMapping = this.IncludeMapping;
			undo.IncludeMaterial = this.IncludeMaterial;
			undo.Material = this.Material;
			// The mapping is cloned so later edits to the copy do not reach this state's mapping.
			undo.Mapping = ( FillEffectMapping )this.Mapping.Clone();

			return undo;
		}

		/// <summary>
		/// Captures the parts switched on by the include flags. A part switched off keeps whatever
		/// this state already held.
		/// </summary>
		[MethodImpl( MethodImplOptions.NoInlining )]
		public void CopyFrom( Xceed.Chart.Standard.FillEffect fillEffect )
		{
			if( this.IncludeMaterial )
			{
				this.Material = fillEffect.m_Material;
			}

			if( this.IncludeMapping )
			{
				// The mapping is cloned so this state does not track later changes to the fill
				// effect's mapping.
				this.Mapping = ( FillEffectMapping )fillEffect.Mapping.Clone();
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public void ApplyTo( Xceed.Chart.Standard.FillEffect fillEffect )
		{
			if( !this.IncludeMaterial )
			{
				fillEffect.m_Material = this.Material;
			}

			if( !this.IncludeMapping )
			{
				fillEffect.Mapping = ( FillEffectMapping )this.Mapping.Clone();
			}
		}
		#endregion
	}
#endregion
}
