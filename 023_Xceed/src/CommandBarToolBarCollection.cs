using System;
using Xceed.Chart.UIControls;

/// <summary>Collection of toolBars for a commandBar</summary>
internal class CommandBarToolBarCollection : CollectionWithEvents
{
  /// <summary>associated command bar</summary>
  internal CommandBar m_CommandBar;

	/// <summary>CommandBarToolBarCollection constructor</summary>
	/// <param name="commandBar">the command bar associated with this collection</param>
	public CommandBarToolBarCollection( CommandBar commandBar )
	{
		m_CommandBar = commandBar;
	}

	/// <summary>Add a new toolbar</summary>
  /// <param name="toolBar">the toolbar to add</param>
	public int AddToolBar( ToolBar toolBar )
	{
	  // automatically put the toolbar in a toolcontainer
	  if ( toolBar.Parent == null || toolBar.Parent.GetType() != typeof( ToolBarHost ) )
	  {
	    ToolBarHost container = new ToolBarHost();
	    toolBar.Parent = container;
      this.m_CommandBar.Controls.Add( container );
	  }
		int index = List.Add( toolBar );
		return index;
	}

	/// <summary>Add a range of toolbars</summary>
  /// <param name="toolBars">the toolbars to add</param>
  public void AddToolBarRange( ToolBar[] toolBars )
	{
	  foreach( ToolBar toolbar in toolBars )
	    this.AddToolBar( toolbar );
	}

	/// <summary>Insert a toolbar at a given location</summary>
  /// <param name="index">the index at which to insert</param>
  /// <param name="toolBar">the toolbar to insert</param>
  public void InsertToolBar( int index, ToolBar toolBar )
	{
	  // Unlike AddToolBar, inserting does not wrap the toolbar in a ToolBarHost, so callers must
	  // give it a parent before it is removed.
	  List.Insert( index, toolBar );
	}

	/// <summary>Get the toolbar at the given index</summary>
  /// <param name="index">the index</param>
  /// <returns>the toolbar</returns>
  public ToolBar GetToolBar( int index )
	{
		return ( List[ index ] as ToolBar );
	}

	/// <summary>Given a toolbar get its index in this collection</summary>
  /// <param name="toolBar">the toolbar</param>
  /// <returns>the index</returns>
  public int IndexOf( ToolBar toolBar )
	{
		return List.IndexOf( toolBar );
	}

	/// <summary>Remove a toolbar from this collection</summary>
  /// <param name="toolBar">the toolbar to remove</param>
  public void RemoveToolBar( ToolBar toolBar )
	{
	  List.Remove( toolBar );
	}

	/// <summary>Check if this collection contains the given toolbar</summary>
  /// <param name="tbb">the toolbar to check</param>
  /// <returns>True if the collection contains the toolbar</returns>
  public bool ContainsToolBar( ToolBar tbb )
	{
		return List.Contains( tbb );
	}

	/// <summary>OnRemoveComplete notify parent to update its layout</summary>
	/// <param name="index">Index from which to remove.</param>
	/// <param name="value">Value being removed.</param>
	protected override void OnRemoveComplete( int index, Object value )
	{
	  // Detaches the removed toolbar from its host. This throws if the toolbar has no parent; an
	  // emptied host is left on the command bar.
	  base.OnRemoveComplete( index, value );
	  // remove the toolbar from the toolbarcontainer
    ToolBar toolbar = value as ToolBar;
    toolbar.Parent.Controls.Remove( toolbar );
	}
}
