/*
 * Holds a chart's walls at fixed positions and drives their rendering for each pass. Walls are
 * indexed by ChartWallType, and the radar and polar walls sit at positions 5 and 6.
 * UpdateBackpointers must run before line rendering, since it resolves the owning Chart that this
 * rendering reads. ChartWallCollectionEditor opens ChartWallCollectionForm modally from a property
 * editor. It returns either the untouched collection or the form's output, and the form names and
 * picks an icon for each item from its wall type.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Xceed.Chart.Core;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	[ ClassInterface( ClassInterfaceType.AutoDual ),
	  Serializable,
	  Editor( typeof( ChartWallEditing.ChartWallCollectionEditor ), typeof( System.Drawing.Design.UITypeEditor ) ) ]
	public class ChartWallCollection : RebindableArrayList
	{
		/// <summary>
		/// Not serialized, so it holds a value only after UpdateBackpointers has set it.
		/// </summary>
		[ NonSerialized ]
		internal Chart ownerChart;

		[ EditorBrowsable( EditorBrowsableState.Never ),
		  MethodImpl ( MethodImplOptions.NoInlining ) ]
		public override void UpdateBackpointers( IRebindableParent parent )
		{
			base.UpdateBackpointers( parent );
			// The owning Chart is resolved through the parent's ConvertTo and cached for
			// RenderWalls.
			ownerChart = (Chart)m_Parent.ConvertTo( typeof( Chart ) );
		}

		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		public ChartWall GetWall( ChartWallType wall )
		{
			// The enum value is used as the list index, so the list must hold its walls in
			// ChartWallType order.
			return ( ChartWall )this[ (int)wall ];
		}

		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		internal RadarWall GetRadarWall()
		{
			return (RadarWall)this[ 5 ];
		}

		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		internal PolarWall GetPolarWall()
		{
			return (PolarWall)this[ 6 ];
		}

		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		internal void SetLeftRightWalls( PredefinedChartStyle style )
		{
			// Only the three listed styles change visibility; any other style leaves both walls as
			// they are.
			switch( style )
			{
				case PredefinedChartStyle.HorizontalLeft :
				{
					GetWall( ChartWallType.Left ).IsVisible2 = false;
					GetWall( ChartWallType.Right ).IsVisible2 = true;
					break;
				}
				case PredefinedChartStyle.Vertical :
				case PredefinedChartStyle.HorizontalRight :
				{
					GetWall( ChartWallType.Left ).IsVisible2 = true;
					GetWall( ChartWallType.Right ).IsVisible2 = false;
					break;
				}
			}
		}

		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		internal void RenderWalls( SceneGL scene, RenderPass pass )
		{
			switch( pass )
			{
				// Walls draw nothing in the foreground pass.
				case RenderPass.Foreground :
				{
					return;
				}
				case RenderPass.Lines :
				{
					// One WallsRenderInfo is built from the owner chart and passed by reference to
					// five walls in turn: floor, left, right, back, then front. The radar and
					// polar walls draw no lines here.
					WallsRenderInfo info = new WallsRenderInfo();
					info.BuildWalls( ownerChart );

					GetWall( ChartWallType.Floor ).RenderLines( scene, ref info );
					GetWall( ChartWallType.Left ).RenderLines( scene, ref info );
					GetWall( ChartWallType.Right ).RenderLines( scene, ref info );
					GetWall( ChartWallType.Back ).RenderLines( scene, ref info );
					GetWall( ChartWallType.Front ).RenderLines( scene, ref info );

					break;
				}
				default :
				{
					// Every other pass renders the polygons of every wall in the list, in list
					// order.
					foreach( ChartWall wall in this )
					{
						wall.RenderPolygons( scene, pass );
					}

					break;
				}
			}
		}

		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		internal void RenderBackWall( SceneGDI scene, RenderPass pass )
		{
			if( pass != RenderPass.Background )
				return;

			BackWall back = (BackWall)GetWall( ChartWallType.Back );

			// The 2D shadow is drawn before the wall so the wall covers it, and it is skipped in
			// high-quality mode.
			if( scene.RenderMode != DeviceRenderMode.HighQuality )
				back.RenderShadow2D( scene );
			back.RenderWall2D( scene );
		}
	}
}

namespace ChartWallEditing
{
	[ EditorBrowsable( EditorBrowsableState.Never ) ]
	class ChartWallCollectionEditor : System.Drawing.Design.UITypeEditor
	{
		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		public ChartWallCollectionEditor() 
		{
		}

		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		public override System.Drawing.Design.UITypeEditorEditStyle GetEditStyle( ITypeDescriptorContext context )
		{
			// Modal style makes the property grid show a button that opens the dialog in
			// EditValue.
			return System.Drawing.Design.UITypeEditorEditStyle.Modal;
		}

		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		public override object EditValue( ITypeDescriptorContext iTypeDesc, IServiceProvider sef, object value )
		{
			WallCollectionDialogs.ChartWallCollectionForm dlg;

			dlg = new WallCollectionDialogs.ChartWallCollectionForm( true );
			dlg.m_CollectionIn = (Xceed.Chart.Core.ChartWallCollection)value;

			// Cancel returns the incoming collection unchanged; otherwise the form's output
			// collection replaces it.
			if( dlg.ShowDialog() == System.Windows.Forms.DialogResult.Cancel )
				return value;
			else
				return dlg.m_CollectionOut;
		}
	}
}

namespace WallCollectionDialogs
{
	using System.Windows.Forms;
	using Xceed.Chart.Standard;     //CollectionForm

	[System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
	class ChartWallCollectionForm : Xceed.Chart.Standard.CollectionForm
	{
		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		protected override object CreateCollection()
		{
			return new Xceed.Chart.Core.ChartWallCollection();
		}

		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		protected override string GetObjectName( object obj, int index )
		{
			return ( (Xceed.Chart.Core.ChartWall)obj ).GetWallTypeName();
		}

		[ MethodImplAttribute (MethodImplOptions.NoInlining) ]
		protected override int GetImageIndex( object obj, int index )
		{
			// The icon index is the wall type's integer value offset by 21, so a type value of 2
			// gives image 23.
			return (int)( (Xceed.Chart.Core.ChartWall)obj ).WallType2 + 21;
		}
	}
}
