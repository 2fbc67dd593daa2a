/*
 * Holds interactivity operations and opens InteractivityOperationsEditor in the property grid; it
 * adds only a parameterless constructor and a Clone that fills a fresh instance.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Design;

namespace Xceed.Chart.Core
{
  /// <summary>
  /// A collection of InteractivityOperation.
  /// </summary>
  [Serializable]
  [Editor( typeof( InteractivityOperationsEditor ),
            typeof( UITypeEditor ) )]
  [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
  public class InteractivityOperationsCollection : InteractivityOperationsCollectionBase
  {
    public InteractivityOperationsCollection()
    {
    }//InteractivityOperationsCollection()

    /// <summary>
    /// A new instance of this exact type is created first and filled by CloneContent, so the copy
    /// is this collection type rather than the base type.
    /// </summary>
    public override object Clone()
    {
      InteractivityOperationsCollection newCollection =
        new InteractivityOperationsCollection();
      CloneContent( newCollection );
      return newCollection;
    }//Clone()

  }//InteractivityOperationsCollection
}//Xceed.Chart.Core
