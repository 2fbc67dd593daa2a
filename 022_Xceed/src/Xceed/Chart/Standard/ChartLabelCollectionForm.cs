/*
 * Editor form for a chart label collection, built on the CollectionForm base through overrides:
 * the base's Add button yields a plain ChartLabel, while two extra toolbar buttons add a header or
 * footer through the collection itself, after which the view is rebuilt and the last entry
 * selected.
 */
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;
using System.Runtime.CompilerServices;

using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Standard
{
  [EditorBrowsable( EditorBrowsableState.Never )]
		[ToolboxItem( false )]
		public class ChartLabelCollectionForm : CollectionForm
  {
    private ToolBarButton m_ChartAddHeaderButton;
    private ToolBarButton m_ChartAddFooterButton;

    protected override object OnAddButtonClicked()
    {
      return new ChartLabel();
    }

    protected override object CreateCollection()
    {
      return new ChartLabelCollection();
    }

    /// <summary>
    /// Names depend only on position, so the entry at index 2 reads "Label 2".
    /// </summary>
    protected override string GetObjectName( object obj, int index )
    {
      return "Label " + index.ToString();
    }

    protected override int GetImageIndex( object obj, int index )
    {
      return 1;
    }

    /// <summary>
    /// Matches the two buttons that AddCustomButtonsToToolbar appends.
    /// </summary>
    protected override int GetCustomButtonCount()
    {
      return 2;
    }

		protected override void AddCustomButtonsToToolbar()
		{
			this.ToolBar.Buttons.AddRange(new ToolBarButton[] {m_ChartAddHeaderButton});
			this.ToolBar.Buttons.AddRange(new ToolBarButton[] {m_ChartAddFooterButton});
		}

    protected override void OnCustomButtonClicked( ToolBarButtonClickEventArgs e )
    {
      // Any other custom button adds nothing but still falls through to the rebuild and selection
      // below.
      if( e.Button == m_ChartAddHeaderButton )
      {
        ( ( ChartLabelCollection )m_Collection ).AddHeader( "Header" );
      }
      else if( e.Button == m_ChartAddFooterButton )
      {
        ( ( ChartLabelCollection )m_Collection ).AddFooter( "Footer" );
      }

      //Rebuild the header or any other change that 
      //happened during the addition of the new header
      RebuildView();

      //Select the last created element in the list
      SelectObject( m_Collection.Count - 1 );
    }
  }
}
