/*
 * Maps values onto a polar axis drawn as an ellipse that fills the chart, and draws that axis. The
 * centers computed from the chart size are the ellipse's half-axes, and GetEllipseRadius gives the
 * ellipse's length in any direction. GetPointPosition rescales the shared ruler to that length to
 * turn a value and an angle into a position. Series points, constant-line rings and grid rings go
 * through GetPointPosition, and angle labels go through GetAnglePosition. The 3D and 2D paths draw
 * the same labels and rings, with the 3D labels and grid rings each limited to one render pass.
 * CalculateCenterAndDimensions must run before any position is asked for, since the centers start
 * at zero.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Standard;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	[Serializable()]
	[ClassInterface( ClassInterfaceType.AutoDual )]
	public class PolarAxis : VerticalAxis
	{
		/// <summary>
		/// Half the chart width and half the chart height; every position calculation uses them as
		/// the ellipse's half-axes.
		/// </summary>
		internal float CenterX, CenterY;
		/// <summary>
		/// Degrees added to every label position and series point angle, but not to the printed
		/// label value.
		/// </summary>
		internal float m_beginAngle;
		internal float AngleStepValue;
		internal ChartText AngleLabelsTextValue;
		internal float AngleLabelsDetachmentValue;
		internal string AngleLabelsFormatValue;
		internal ValueFormatting AngleValueFormatting;

    [EditorBrowsable( EditorBrowsableState.Never )]
		public PolarAxis()
		{
			CenterX = 0;
			CenterY = 0;
			ScaleMode = AxisScaleMode.Numeric;
			AngleValueFormatting = new ValueFormatting();
			AngleLabelsFormatValue = "<degree>";
			AngleLabelsDetachmentValue = 5;
			AngleLabelsTextValue = new ChartText();
			m_beginAngle = 0;
			AngleStepValue = 15;
		}

    [Description( "Controls the axis scale mode" )]
    [Category( "Scaling" )]
		public override AxisScaleMode ScaleMode
		{
			get
			{
				return m_AxisScaleMode;
			}
			set
			{
				// Logarithmic mode is rejected before the field changes, so a failed set keeps the
				// old mode and scale.
				if( value == AxisScaleMode.Logarithmic )
					throw new ArgumentException( "A PolarAxis cannot have a logarithmic scale" );
				m_AxisScaleMode = value;
				// The active scale is rebuilt from the new mode so that later value mapping uses
				// it.
				ActiveScale = GetScaleFromMode();
			}
		}
		#region [Polar Axis Specific]
    [Category( "Polar Axis Specific" )]
    [Description( "Gives you access to the ChartText object controlling the appearance of the angle texts" )]
    public ChartText AngleLabelsText
		{
			get
			{
				return AngleLabelsTextValue;
			}
			set
			{
				AngleLabelsTextValue = value;
			}
		}

		[DefaultValue( 5f )]
    [Category( "Polar Axis Specific" )]
    [Description( "Controls the detachment of the angle texts from the polar" )]
		public float AngleLabelsDetachment
		{
			get
			{
				return AngleLabelsDetachmentValue;
			}
			set
			{
				AngleLabelsDetachmentValue = value;
			}
		}

    [Description( "Controls the format of the angle texts" )]
    [Category( "Polar Axis Specific" )]
    [DefaultValue( "<degree>" )]
		public string AngleLabelsFormat
		{
			get
			{
				return AngleLabelsFormatValue;
			}
			set
			{
				AngleLabelsFormatValue = value;
			}
		}

    [Category( "Polar Axis Specific" )]
    [Description( "Gives you access to the ValueFormatting object controlling the formatting of the angle values" )]
    public ValueFormatting AngleLabelsValueFormatting
		{
			get
			{
				return AngleValueFormatting;
			}
			set
			{
				AngleValueFormatting = value;
			}
		}

    [DefaultValue( 0f )]
    [Description( "Controls the beginning angle of the polar" )]
    [Category( "Polar Axis Specific" )]
		public float BeginAngle
		{
			get
			{
				return m_beginAngle;
			}
			set
			{
				m_beginAngle = value;
			}
		}

		[DefaultValue( 15f )]
    [Category( "Polar Axis Specific" )]
		[Description( "Controls the polar radian lines angle step" )]
		public float AngleStep
		{
			get
			{
				return AngleStepValue;
			}
			set
			{
				AngleStepValue = value;
			}
		}
		#endregion

		internal override bool IsSpecialAxis()
		{
			return true;
		}

		internal override void CalculateCenterAndDimensions()
		{
			// For example, a 400 by 200 chart gives centers 200 and 100, so the ellipse is 400
			// wide and 200 tall.
			CenterX = OwnerChart.Width / 2f;
			CenterY = OwnerChart.Height / 2f;
			OriginVector.SetXYZ( 0, CenterY / 2, 0 );
			AuxiliaryVector.SetXYZ( WidthValue, CenterY, WidthValue );
		}

		internal override float GetValueCoordinate( Double dValue )
		{
			// The shared ruler is reset on every call because GetPointPosition leaves it scaled to
			// another radius; here it spans the vertical half-axis.
			RulerInstance.AngleOffset = 0;
			RulerInstance.RadiusValue = CenterY;
			RulerInstance.CalculateLinearAxisProperties();
			return RulerInstance.GetCoordFromLinearAxis( dValue );
		}

		internal override Vector GetEndVector()
		{
			return new Vector( 0, CenterY, 0 );
		}

		internal override void Render( SceneGL scene, RenderPass rp )
		{
			base.Render( scene, rp );
			RenderRadialTexts( scene );
			RenderGridLines( scene, true );	//major grid
			RenderGridLines( scene, false );	//minor grid
		}

		protected override void RenderConstLinesBorders( SceneGL scene )
		{
			Xceed.Chart.GraphicsGL.GLEllipse e = scene.Ellipse;
			e.Dimensions.z = 0;
			e.Center.SetXYZ( 0, 0, 0 );
			for( int i = 0; i < ConstLineStore.Count; i++ )
			{
				AxisConstLine acl = ConstLineStore[ i ];
				if( ( acl.Style == AxisConstLineStyle.ConstLine ) && IsValueInScale( acl.LineValue ) )
				{
					scene.ActivateLineProperties( acl.LineFormat );

					// The full width, taken from the position at 0 degrees, and the full height,
					// taken from the position at 90 degrees, give the ring through that value.
					e.Dimensions.x = 2 * GetPointPosition( acl.LineValue, 0 ).x;
					e.Dimensions.y = 2 * GetPointPosition( acl.LineValue, 90 ).y;

					e.RenderBorder();
				}
			}
		}

		protected void RenderRadialTexts( SceneGL scene )
		{
			if( CurrentRenderPass != RenderPass.Texts )
				return;
			// With a zero or negative step the loop below would never reach 360, so no labels are
			// drawn.
			if( AngleStepValue <= 0 )
				return;

			ViewBase view = OwnerChart.m_View;
			Vector pos = new Vector();
			string formatText, angleText, degreeText;
			// Labels go at 0, step, twice the step and so on, staying below 360; a step of 25
			// gives 15 labels, 0 through 350.
			for( double angle = 0; angle < 360; angle += AngleStepValue )
			{
				angleText = AngleValueFormatting.FormatValue( ( ( angle ) * Math.PI ) / 180.0 );
				degreeText = AngleValueFormatting.FormatValue( angle );
				formatText = AngleLabelsFormatValue;
				// <degree> becomes the formatted angle in degrees and <angle> the same angle in
				// radians, so 90 gives 90 and about 1.5708 before formatting.
				formatText = formatText.Replace( "<degree>", degreeText );
				formatText = formatText.Replace( "<angle>", angleText );
				// The position includes the begin angle while the text keeps the unshifted angle,
				// and the detachment moves the label outward past the ellipse edge.
				pos = GetAnglePosition( angle + m_beginAngle, AngleLabelsDetachmentValue );
				AngleLabelsTextValue.Render( scene, view, pos, formatText );
			}
		}

		protected void RenderGridLines( SceneGL scene, bool bMajor )
		{
			if( CurrentRenderPass != RenderPass.Grids )
				return;

			ArrayList values = bMajor ? m_MajorGridPositions : MinorTickCache;
			if( values.Count == 0 )
				return;

			GLEllipse e = scene.Ellipse;
			e.Dimensions.z = 0;
			e.Center.SetXYZ( 0, 0, 0 );
			scene.ActivateLineProperties( bMajor ? MajorGridLineStyle : MinorGridLineStyle );
			for( int i = 0; i < values.Count; i++ )
			{
				double d = CommonFunctions.ToDouble( values[ i ] );
				e.Dimensions.x = 2 * GetPointPosition( d, 0 ).x;
				e.Dimensions.y = 2 * GetPointPosition( d, 90 ).y;
				e.RenderBorder();
			}
		}

		internal override void Render2D( SceneGDI scene, RenderPass rp )
		{
			// Labels are drawn only in the text pass, every other pass draws the major and then
			// the minor grid rings, and the base axis renders afterwards.
			if( rp == RenderPass.Texts )
				RenderRadialTexts2D( scene );
			else
			{
				RenderGridLines2D( scene, true );	//major grid lines
				RenderGridLines2D( scene, false ); //minor grid lines
			}
			base.Render2D( scene, rp );
		}

		internal override void RenderConstLines2D( SceneGDI scene )
		{
			scene.ActivateFillEffect( null );
			for( int i = 0; i < ConstLineStore.Count; i++ )
			{
				AxisConstLine acl = ConstLineStore[ i ];
				if( ( acl.Style == AxisConstLineStyle.ConstLine ) &&
					IsValueInScale( acl.LineValue ) )
				{
					scene.ActivateLineProperties( acl.LineFormat, 0 );
					float x = GetPointPosition( acl.LineValue, 0 ).x;
					float y = GetPointPosition( acl.LineValue, 90 ).y;
					x = scene.ModelScaleXNR( x );
					y = scene.ModelScaleYNR( y );
					// The rectangle spans -x to x, and with its negated height it runs from y down
					// to -y in scene units.
					scene.Ellipse.m_Rect.X = -x;
					scene.Ellipse.m_Rect.Y = y;
					scene.Ellipse.m_Rect.Width = x * 2;
					scene.Ellipse.m_Rect.Height = -y * 2;
					scene.Ellipse.Render();
				}
			}
		}

		protected void RenderRadialTexts2D( SceneGDI scene )
		{
			ViewBase view = OwnerChart.m_View;
			Vector pos = new Vector();
			string formatText, angleText, degreeText;
			if( AngleStepValue <= 0 )
				return;
			for( double angle = 0; angle < 360; angle += AngleStepValue )
			{
				angleText = AngleValueFormatting.FormatValue( ( ( angle ) * Math.PI ) / 180.0 );
				degreeText = AngleValueFormatting.FormatValue( angle );
				formatText = AngleLabelsFormatValue;
				formatText = formatText.Replace( "<degree>", degreeText );
				formatText = formatText.Replace( "<angle>", angleText );
				pos = GetAnglePosition( angle + m_beginAngle, AngleLabelsDetachmentValue );
				// The 3D label position is projected to screen coordinates through the chart view
				// before drawing.
				AngleLabelsTextValue.Render2D( scene, view.Project( pos.x, pos.y ), formatText );
			}
		}

		protected void RenderGridLines2D( SceneGDI scene, bool bMajor )
		{
			// Unlike the 3D path, this has no pass check; an empty list just skips the loop.
			ArrayList lines = bMajor ? m_MajorGridPositions : MinorTickCache;
			scene.ActivateFillEffect( null );
			scene.ActivateLineProperties( bMajor ? MajorGridLineStyle : MinorGridLineStyle, 0 );
			for( int i = 0; i < lines.Count; i++ )
			{
				double d = CommonFunctions.ToDouble( lines[ i ] );

				float x = GetPointPosition( d, 0 ).x;
				float y = GetPointPosition( d, 90 ).y;
				x = scene.ModelScaleXNR( x );
				y = scene.ModelScaleYNR( y );
				scene.Ellipse.m_Rect.X = -x;
				scene.Ellipse.m_Rect.Y = y;
				scene.Ellipse.m_Rect.Width = x * 2;
				scene.Ellipse.m_Rect.Height = -y * 2;
				scene.Ellipse.Render();
			}
		}

		internal float GetEllipseRadius( Double dPos )
		{
			Double rad = ( dPos * Math.PI ) / 180.0;

			// This is the polar form of an ellipse with half-axes CenterX and CenterY. With 200
			// and 100, 0 degrees gives 200, 90 degrees gives 100 and 45 degrees about 126.5; with
			// both centers still zero the result is 0.
			float cR = ( float )Math.Sqrt( 1 / ( Math.Pow( ( Math.Cos( rad ) / CenterX ), 2 ) + Math.Pow( ( Math.Sin( rad ) / CenterY ), 2 ) ) );
			return cR;
		}

		internal Vector GetAnglePosition( Double dAngle, float fDist )
		{
			Double rad = ( dAngle * Math.PI ) / 180.0;

			float cR = GetEllipseRadius( dAngle );
			// The detachment is added along the direction, so labels sit that far outside the
			// ellipse.
			cR += fDist;

			Vector pos = new Vector();
			pos.x = ( float )( cR * Math.Cos( rad ) );
			pos.y = ( float )( cR * Math.Sin( rad ) );
			pos.z = 0;

			return pos;
		}

		internal Vector GetPointPosition( Double dValue, Double angle )
		{
			Vector pos = new Vector();
			Double rad = ( angle * Math.PI ) / 180.0;

			float lengthRadian = GetEllipseRadius( angle );

			RulerInstance.AngleOffset = 0;
			// The ruler is rescaled to the ellipse length in this direction before mapping, so the
			// value is measured against that length rather than a fixed radius.
			RulerInstance.RadiusValue = lengthRadian;
			RulerInstance.CalculateLinearAxisProperties();
			float coord = RulerInstance.GetCoordFromLinearAxis( dValue );

			// The mapped distance is projected onto the angle, with 0 degrees along positive x and
			// 90 along positive y.
			pos.x = ( float )( coord * Math.Cos( rad ) );
			pos.y = ( float )( coord * Math.Sin( rad ) );
			pos.z = 0;

			return pos;
		}
	}
}
