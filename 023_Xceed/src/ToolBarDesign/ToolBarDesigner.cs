/*
 * Gives a ToolBar control its design-time behaviour in the Windows Forms designer. Initialize
 * keeps the ToolBar, hooks its button collection's ObjectAdded event and subscribes to the
 * selection and component-change services; Dispose removes the service handlers. The Verbs entry
 * creates a button as a host component inside a transaction and adds it to the ToolBar, and
 * OnButtonAdded and OnComponentAdded set each button's parent and redo the layout. Removing a
 * button drops it from the collection, and removing the ToolBar destroys each button it holds,
 * every change wrapped in OnComponentChanging/OnComponentChanged so the host records it.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.ComponentModel.Design;

using Xceed.Chart.UIControls;

namespace ToolBarDesign
{
  /// <summary>
  /// The members below read the toolBar field that Initialize sets, so Initialize must run before
  /// any of them is used.
  /// </summary>
  internal class ToolBarDesigner : ControlDesigner
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
		public ToolBarDesigner() 
    {
    }

    #region Fields
    /// <summary>
    /// The designed ToolBar, cast from the component passed to Initialize; it is null until then,
    /// which the null checks in GetHitTest, OnPaintAdornments and OnSelectionChanged cover.
    /// </summary>
    internal ToolBar toolBar;

		#endregion

		#region Constructor & destructor
    [MethodImpl(MethodImplOptions.NoInlining)]
		public override void 
    Initialize(IComponent component) 
		{
      // base.Initialize stores the component first, and GetService below depends on it to reach
      // the designer site's services.
      base.Initialize(component); 

      this.toolBar = (ToolBar) component;
      // From here on each button added to the collection runs OnButtonAdded, which sets its parent
      // and lays the ToolBar out again.
      this.toolBar.Buttons.ObjectAdded += new EventHandler(this.OnButtonAdded);
			
			// These services are fetched again in Dispose to remove the same handlers.
			ISelectionService s = (ISelectionService) this.GetService(typeof(ISelectionService));
			IComponentChangeService ch = (IComponentChangeService) this.GetService(typeof(IComponentChangeService));

			s.SelectionChanged += new EventHandler(this.OnSelectionChanged);
			ch.ComponentAdded += new ComponentEventHandler(this.OnComponentAdded);
			ch.ComponentRemoving += new ComponentEventHandler(this.OnComponentRemoving);
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
		protected override void 
    PreFilterProperties(System.Collections.IDictionary properties)
		{
      // Removes five entries from the property grid before the base filtering runs; each key is
      // looked up by number through GlyphCatalog.yW7t7vTF3T.
      properties.Remove(GlyphCatalog.yW7t7vTF3T(3130));
      properties.Remove(GlyphCatalog.yW7t7vTF3T(3142));
      properties.Remove(GlyphCatalog.yW7t7vTF3T(3158));
      properties.Remove(GlyphCatalog.yW7t7vTF3T(3180));
      properties.Remove(GlyphCatalog.yW7t7vTF3T(3196));

			base.PreFilterProperties(properties);
		}

		public override ICollection AssociatedComponents 
    {
			[MethodImpl(MethodImplOptions.NoInlining)]
			get 
      {
				// Reporting the buttons as associated components lets the host treat them together
				// with the ToolBar, such as on copy; the base list is used only while the
				// collection is null.
				if (this.toolBar.Buttons != null) 
        {
					return this.toolBar.Buttons;
				} 
        else 
        {
					return base.AssociatedComponents;
				}
			}
		}

		public override DesignerVerbCollection Verbs 
    {
			[MethodImpl(MethodImplOptions.NoInlining)]
			get 
			{
				// A new collection is built on each read, holding one verb whose caption comes
				// from GlyphCatalog and which runs OnAddButton.
				DesignerVerbCollection collection = new DesignerVerbCollection();
        collection.Add(new DesignerVerb(GlyphCatalog.yW7t7vTF3T(3222), new EventHandler(this.OnAddButton)));
				return collection;
			}
		}

		public override SelectionRules SelectionRules 
    {
			[MethodImpl(MethodImplOptions.NoInlining)]
			get 
			{
				// Starts from the base rules so moving and the other flags stay as the base gives
				// them, then clears only the four edge-sizing flags.
				SelectionRules rules = base.SelectionRules;

				// unselect the TOP, BOTTOM, LEFT and RIGHT sizing handles
				rules = rules & ~SelectionRules.TopSizeable;
				rules = rules & ~SelectionRules.BottomSizeable;
				rules = rules & ~SelectionRules.LeftSizeable;
				rules = rules & ~SelectionRules.RightSizeable;

				return rules;
			}
		}
    #endregion

		/// <summary>
		/// pt arrives in screen coordinates and is converted to ToolBar client coordinates;
		/// returning true passes the click to the control, so clicks on a button reach the ToolBar
		/// while clicks elsewhere select it as usual.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override bool
    GetHitTest(Point pt)
		{
			if ((this.toolBar != null) && (!this.toolBar.Disposing))
			{
				foreach (ToolBarButton button in this.toolBar.Buttons)
				{
					if (button.Rectangle.Contains(this.toolBar.PointToClient(pt)))
          {
						return true;
          }
				}
			}

			return false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void
    OnPaintAdornments(PaintEventArgs pe)
		{
			base.OnPaintAdornments(pe);

			if (this.toolBar != null)
      {
				// Drawn after the base adornments, so the buttons appear on top of them in the
				// designer.
				foreach (ToolBarButton button in this.toolBar.Buttons)
        {
					button.DrawButton(pe.Graphics); 
        }
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void 
    Dispose(bool disposing) 
		{ 
			// Freshly built delegates remove the handlers added in Initialize because they wrap
			// the same method on the same instance.
			ISelectionService s = (ISelectionService) this.GetService(typeof(ISelectionService));
			IComponentChangeService ch = (IComponentChangeService) this.GetService(typeof(IComponentChangeService));
			
			s.SelectionChanged -= new EventHandler(this.OnSelectionChanged);
			ch.ComponentRemoving -= new ComponentEventHandler(this.OnComponentRemoving);
			ch.ComponentAdded -= new ComponentEventHandler(this.OnComponentAdded);
			
			base.Dispose(disposing);
		}
    #region Private methods

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void OnButtonAdded(object sender, EventArgs e)
    {
      // The sender is taken as the added button; it gets this ToolBar as parent and the layout is
      // recomputed to place it.
      var button = sender as ToolBarButton;
      button.ParentToolBar = toolBar;
      toolBar.ApplyLayout();
    }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void
    OnSelectionChanged(object sender, EventArgs e) 
		{
			// Skipped while the ToolBar is null or being disposed; otherwise SyncDesignerSelection
			// runs on every selection change in the host.
			if (this.toolBar != null && (!this.toolBar.Disposing)) 
			{
				this.toolBar.SyncDesignerSelection();
			}
		}
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void 
    OnComponentAdded(object sender, ComponentEventArgs e)
    {
      var componentChangeService = (IComponentChangeService) this
        .GetService(typeof(IComponentChangeService));

      // Get the Designer Host.
      System.ComponentModel.Design.IDesignerHost designerHost = (IDesignerHost)
        this.GetService(typeof(IDesignerHost));

      // When a ToolBarButton is added, attach it to this ToolBar
      // and lay the ToolBar out again if it holds the button.
      if (e.Component is ToolBarButton)
      {
        ToolBarButton button = (ToolBarButton) e.Component;
        button.ParentToolBar = toolBar;
							
        if (toolBar.Buttons.Contains(button))
        {
          // The changing/changed pair around ApplyLayout tells the host the ToolBar was modified,
          // so it can mark the design dirty and record undo.
          componentChangeService.OnComponentChanging(toolBar, null);
										
          toolBar.ApplyLayout();
										
          componentChangeService.OnComponentChanged(toolBar, null, null, null);
        }
      }				
    }

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void 
    OnComponentRemoving(object sender, ComponentEventArgs e)
		{
			IComponentChangeService componentChangeService = (IComponentChangeService)
				this.GetService(typeof(IComponentChangeService));

			if (e.Component is ToolBarButton)
			{
				ToolBarButton button = (ToolBarButton)e.Component;
				// A button of this ToolBar leaves the collection and the layout is redone before
				// the host deletes it; the return skips the ToolBar check below.
				if (toolBar.Buttons.Contains(button))
				{
					componentChangeService.OnComponentChanging(toolBar, null);
							
					toolBar.Buttons.Remove(button);
							
					toolBar.ApplyLayout();
							
					componentChangeService.OnComponentChanged(toolBar, null, null, null);
					return;
				}
			}
						

			// Fires only when this designer's own ToolBar is being removed, and then empties
			// this toolbar's buttons.
			if (e.Component == this.toolBar)
			{
				if (toolBar.Buttons != null && toolBar.Buttons.Count > 0)
				{
					// Get the Designer Host.
					System.ComponentModel.Design.IDesignerHost designerHost = (IDesignerHost)
						this.GetService(typeof(IDesignerHost));

					// Walks from the last index down so a removal doesn't shift the items still to
					// visit; with 3 buttons it removes index 2, then 1, then 0.
					for (int i = toolBar.Buttons.Count - 1; i >= 0; i--)
					{
						ToolBarButton button = toolBar.Buttons[i];
						// Each button gets its own changing/changed pair and is also destroyed in
						// the host, so its component is deleted together with the ToolBar.
						componentChangeService.OnComponentChanging(toolBar, null);
								
						toolBar.Buttons.Remove(button);
						
						// Destroy component.
						designerHost.DestroyComponent(button);
								
						componentChangeService.OnComponentChanged(toolBar, null, null, null);
					}
				}
			}
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void 
    OnAddButton(object sender, EventArgs e)
    {
      IDesignerHost designerHost = (IDesignerHost)
        GetService(typeof(IDesignerHost));
      DesignerTransaction transaction;

      IComponentChangeService componentChangeService = (IComponentChangeService)
        GetService(typeof(IComponentChangeService));

      // The transaction groups creating the component and adding it to the ToolBar into one
      // undoable step; its description comes from GlyphCatalog.
      transaction = designerHost.CreateTransaction(GlyphCatalog.yW7t7vTF3T(3248));

      // Create a new button by creating a new component.
      ToolBarButton item = (ToolBarButton) designerHost.CreateComponent(typeof(ToolBarButton));

      // Add the new button to our ToolBar's button collection.
      componentChangeService.OnComponentChanging(toolBar, null);
      // When CreateComponent raised ComponentAdded the button was not yet in Buttons, so
      // OnComponentAdded set only its parent and skipped the layout; this Add is where the button
      // joins the collection.
      toolBar.Buttons.Add(item);
      componentChangeService.OnComponentChanged(toolBar, null, null, null);

      // Commit closes the group so the host sees creation and insertion as a single change.
      transaction.Commit();
    }
    #endregion
  }
}
