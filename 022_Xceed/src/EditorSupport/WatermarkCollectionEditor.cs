/*
 * Edits a WatermarkCollection through a modal WatermarkCollectionForm, passing the current
 * collection in and returning the form's output collection.
 */
using System;
using System.ComponentModel;
using System.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;
using Xceed.Chart.Standard;

namespace EditorSupport
{
	internal class WatermarkCollectionEditor : UITypeEditor
	{
        public WatermarkCollectionEditor()
		{
		}

		public override UITypeEditorEditStyle GetEditStyle(System.ComponentModel.ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}

		public override Object EditValue(System.ComponentModel.ITypeDescriptorContext context, IServiceProvider provider, Object value)
		{
            WatermarkCollectionForm collectionForm = new WatermarkCollectionForm( true );
			// The cast throws InvalidCastException if the edited value is not a
			// WatermarkCollection.
			collectionForm.m_CollectionIn = (WatermarkCollection)value;

			// Cancel keeps the original reference; any other result takes m_CollectionOut.
			if ( collectionForm.ShowDialog() == System.Windows.Forms.DialogResult.Cancel )
				return value;

			return collectionForm.m_CollectionOut;
        }
	}
}
