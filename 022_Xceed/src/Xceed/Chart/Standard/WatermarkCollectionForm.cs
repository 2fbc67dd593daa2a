/*
 * Supplies the watermark-specific hooks of a CollectionForm: the new item and empty collection to
 * create, plus each list entry's label and image.
 */
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Xceed.Chart.Standard
{
	[ ToolboxItem(false) ]
    [ System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public class WatermarkCollectionForm : CollectionForm
	{
        protected override object OnAddButtonClicked()
		{
           return new Watermark();
		}

        protected override object CreateCollection()
		{
            return new WatermarkCollection();
		}

        protected override string GetObjectName(object obj, int index)
		{
            // Labels follow the index as given, e.g. index 2 gives "Watermark 2".
            return "Watermark " + index.ToString();
		}

        protected override int GetImageIndex( object obj, int index )
		{
            return 3;
        }
	}
}
