/*
 * Holds Watermark objects, draws them in two layers split by each item's AlwaysOnTop flag, and is
 * edited in designers through WatermarkCollectionEditor.
 */
using System;
using Xceed.Chart.Core;
using Xceed.Chart.UIControls;
using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Standard
{
	[ Serializable ]
	[ System.ComponentModel.Editor( typeof( EditorSupport.WatermarkCollectionEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
    [System.Runtime.InteropServices.ClassInterface( System.Runtime.InteropServices.ClassInterfaceType.AutoDual )]
    public class WatermarkCollection: RebindableArrayList
    {
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public void Render( GraphicsDeviceBase device, bool bTopOnly )
        {
            foreach (Watermark watermark in this)
            {
                // A watermark is drawn only when its AlwaysOnTop matches bTopOnly, so one call
                // with false and one with true together draw each watermark exactly once.
                if (bTopOnly == watermark.AlwaysOnTop)
                    watermark.InternalRender(device);
            }
        }

        public new Watermark this[int index]
        {
            get { return (Watermark)base[index]; }
            set { base[ index ] = value; }
        }
	}
}
