/*
 * Picks a "nice" tick step from the 1, 2, 5 series scaled by powers of ten, namely the smallest
 * such value that splits Value into fewer than Precision steps.
 */
using System.ComponentModel;
using System.Runtime.InteropServices;

using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;

namespace NiceScales
{
  [EditorBrowsable(EditorBrowsableState.Never)]
  [ClassInterface(ClassInterfaceType.AutoDual)]
  internal class NiceScaleCalculator
	{
    /// <summary>
    /// Base mantissas of the series; ComputeNiceStep works on a clone, so these stay fixed between
    /// calls.
    /// </summary>
    private double[] m_Numbers;

		public NiceScaleCalculator()
		{
      InitializeNumbers();
		}

    internal void InitializeNumbers()
    {
      m_Numbers = new double[3];
      m_Numbers[0] = 1;
      m_Numbers[1] = 2;
      m_Numbers[2] = 5;
    }

    internal double ComputeNiceStep(double Value, int Precision)
    {
      // A zero precision or zero value yields a step of 0 instead of entering the search loops.
      if (Precision == 0)
        return 0;

      if (Value == 0)
        return 0;

      int i;
      double m;
      bool bOver;

      double[] d = (double[])m_Numbers.Clone();

      // more than precision over value? 
      while(true)
      {
        bOver = false;

        for(i = 0; i < d.Length; i++)
          if(CommonFunctions.ToDouble(d.GetValue(i)) * Precision > Value) 
            bOver = true;

        if(!bOver)
          break;
      
        // divide by 10 to next magnitude:
        for(i = 0; i < d.Length; i++)
          d.SetValue(CommonFunctions.ToDouble(d.GetValue(i)) / 10.0, i);	
      }
    
      // Example with Value 100 and Precision 10: 1, 2 and 5 give 100, 50 and 20 steps, all too
      // many; after multiplying by ten, 100/10 = 10 is not below 10 but 100/20 = 5 is, so 20 is
      // returned.
      while (true)
      {
        // find inferior value:
        for(i = 0; i < d.Length; i++)
        {
          m = Value / CommonFunctions.ToDouble(d.GetValue(i));

          if ( m < Precision )
            return CommonFunctions.ToDouble(d.GetValue(i));
        }
    
        // else multiply by 10, calculate step to go down magnitude
        for(i = 0; i < d.Length; i++)
          d.SetValue(CommonFunctions.ToDouble(d.GetValue(i)) * 10.0, i);	
      }
        
    }
  }
}
