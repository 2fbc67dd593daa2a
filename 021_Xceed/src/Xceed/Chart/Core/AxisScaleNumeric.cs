/*
 * Stores the major tick settings of a numeric axis scale and applies them when ticks are computed.
 * The properties only read and write fields; CalculateMajorTicks combines those fields with the
 * range, binders and axis held by the base class, either copying the axis' own tick list or
 * configuring the tick binder and taking back its adjusted range. CalculateMinorTicks likewise
 * either copies the axis' minor tick list or subdivides the major steps.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml.Serialization;

using Xceed.Chart.GraphicsGL;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
    /// <summary>
    /// A numeric axis scale.
    /// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[Serializable()]
	[TypeConverter(typeof(ExpandableObjectConverter))]
  public class AxisScaleNumeric : AxisScaleValue
  {
    internal bool                   useOriginFlag;
    internal double                 originValue;
    /// <summary>
    /// Read only in CustomStep mode; the constructor sets it to 1.0.
    /// </summary>
    internal double                 customStepValue;
    internal MajorTickModeNumeric   majorTickModeValue;
    /// <summary>
    /// Holds doubles and is read only in IrregularSteps mode.
    /// </summary>
    internal TypedArrayList         customStepList;

    [DefaultValue(true)]
    [Category("Ticks")]
    [Description("If set to true the Origin value is displayed by a major tick. If set to false the major ticks begin from the minimal scale value.")]
    public bool UseOrigin
    {
      get
      {
        return useOriginFlag;
      }

      set
      {
        useOriginFlag = value;
      }
    }

	  [Category("Ticks")]
    [DefaultValue(0.0)]
    [Description("Specifies the major tick origin value when the UseOrigin property is set to true.")]
    public double Origin
    {
      get
      {
        return originValue;
      }

      set
      {
        originValue = value;
      }
    }

    [Category("Ticks")]
    [DefaultValue(MajorTickModeNumeric.Auto)]
    [Description("Controls the mode of the major ticks.")]
    public MajorTickModeNumeric MajorTickMode
    {
      get
      {
        return majorTickModeValue;
      }

      set
      {
        majorTickModeValue = value;
      }
    }

    [Category("Ticks")]
    [DefaultValue(1.0)]
    [Description("Specifies the major ticks custom step when the mode is set to CustomStep.")]
    public double CustomStep
    {
      get
      {
        return customStepValue;
      }

      set
      {
        customStepValue = value;
      }
    }
    
    [Category("Ticks")]
    [Description("Specifies the major ticks custom steps when the mode is set to IrregularSteps.")]
    public TypedArrayList CustomSteps
    {
      get
      {
        return customStepList;
      }

      set
      {
        customStepList = value;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public AxisScaleNumeric()
		{
      useOriginFlag = true;
      originValue = 0.0;
      majorTickModeValue = MajorTickModeNumeric.Auto;
      customStepValue = 1.0;
      // The list is typed to double and seeded with 1.0, so IrregularSteps mode has a step even if
      // the user never edits it.
      customStepList = new TypedArrayList(typeof(double));
      customStepList.Add(1.0);
		}
    
    /// <summary>
    /// A mode other than Auto, CustomStep or IrregularSteps copies the axis' own major tick list and
    /// widens the range to cover it; those three run the tick binder, which may move minValue and
    /// maxValue, so GetMinMax must come after Calculate.
    /// </summary>
    internal override void CalculateMajorTicks()
    {
      if( majorTickModeValue != MajorTickModeNumeric.Auto &&
          majorTickModeValue != MajorTickModeNumeric.CustomStep &&
          majorTickModeValue != MajorTickModeNumeric.IrregularSteps )
      {
        // The previous ticks are cleared first, so the result is exactly the axis' list rather
        // than an accumulation.
        majorTicks.Clear();
        majorTicks.AddRange(axis.MajorTickList);
        InflateMinMaxWithMajorTicks();
      }
      else
      {
        // Rounding flags, current range and origin are all handed to the binder before the
        // per-mode step is set and Calculate runs.
        majorTickBinder.SetRoundToTick(roundToTickMinEnabled, roundToTickMaxEnabled);
        majorTickBinder.SetMinMax(minValue, maxValue);
        majorTickBinder.SetOrigin(useOriginFlag, originValue);
  
        switch(majorTickModeValue)
        {
        // In Auto mode the step is computed from the range and the maximum tick count.
        case MajorTickModeNumeric.Auto:
          // Math.Abs keeps the range positive even if minValue exceeds maxValue; for example min 0
          // and max 100 pass a range of 100 together with the maximum tick count.
          double range = Math.Abs(maxValue - minValue);
          double step = scaleBinder.ComputeNiceStep( range, maxTickCountSetting );
          majorTickBinder.SetStep(step);
          break;
        case MajorTickModeNumeric.CustomStep:
          majorTickBinder.SetStep(customStepValue);
          break;
        case MajorTickModeNumeric.IrregularSteps:
          majorTickBinder.SetIrregularSteps(customStepList);
          break;
        }

        majorTickBinder.Calculate();

        // The binder may have rounded the range out to whole ticks, so minValue and maxValue are
        // overwritten by reference here.
        majorTickBinder.GetMinMax(ref minValue, ref maxValue);
      }
    }

    internal override void CalculateMinorTicks()
    {
      // With automatic minor ticks off, the axis' explicit minor tick list replaces any previous
      // content.
      if (!autoMinorTicksEnabled)
      {
        minorTicks.Clear();
        minorTicks.AddRange(axis.MinorTickList);
      }
      else
      {
        // The major steps are divided by the minor tick count first, then the positions are
        // computed from that division.
        tickBindings.DivideMajorSteps(minorTickCountValue);
        tickBindings.CalculateMinorTickPositions(); 
      }
    }
  }
}
