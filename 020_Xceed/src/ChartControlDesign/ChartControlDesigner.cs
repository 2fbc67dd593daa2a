using System;
using System.Data.Common;
using System.Windows.Forms;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Drawing.Design;
using System.Drawing.Imaging;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using Xceed.Chart.Core;
using Xceed.Chart;
using Xceed.Chart.Standard;

namespace ChartControlDesign
{
#region ChartControlDesigner

/// <summary>
/// Designer for the chart control that also acts as a serialization provider, so it can route the
/// chart's collection types to a dedicated serializer while the component is being designed.
/// </summary>
internal class ChartControlDesigner :
  System.Windows.Forms.Design.ControlDesigner,
  System.ComponentModel.Design.Serialization.IDesignerSerializationProvider
{
  /// <summary>
  ///   Initializes a new instance of the <see cref="ChartControlDesigner"/> class.
  /// </summary>
  public ChartControlDesigner()
  {
		// Check for assembly validity.
    Licenser.Unlock();
  }

  #region Public Members

  #region Properties

  /// <summary>
  /// Gets the primary collection of items that make up the current <see cref="ControlDesigner"/>.
  /// </summary>
  /// <value>A <see cref="DesignerVerbCollection"/> that contains the primary verbs for the current
  /// <see cref="ControlDesigner"/>.</value>
  public override DesignerVerbCollection Verbs
  {
    // A new collection is built on every read, so the verbs and their handlers are never cached
    // between calls.
    get
    {
      DesignerVerbCollection verbs = new DesignerVerbCollection();
      DesignerVerb verb;
      EventHandler eHandler;

      // Add the verb that opens the chart wizard.
      eHandler = new EventHandler(ShowWizard);
      verb = new DesignerVerb("Wizard...", eHandler);
      verbs.Add(verb);

      // Add the verb that opens the chart editor.
      eHandler = new EventHandler(OpenEditor);
      verb = new DesignerVerb("Editor...", eHandler);
      verbs.Add(verb);

      // Add the verb that refreshes the control.
      eHandler = new EventHandler(ClearChart);
      verb = new DesignerVerb("Refresh...", eHandler);
      verbs.Add(verb);

      // Add the verb that opens the print manager window.
      eHandler = new EventHandler(ShowPrintDialog);
      verb = new DesignerVerb("Print Preview...", eHandler);
      verbs.Add(verb);

      // Add the verb that opens the export image window.
      eHandler = new EventHandler(ShowImageExportDialog);
      verb = new DesignerVerb("Export...", eHandler);
      verbs.Add(verb);

      // Add the verb that opens the data binding wizard
      eHandler = new EventHandler(ShowDataBindingWizard);
      verb = new DesignerVerb("Create Binding with Database...", eHandler);
      verbs.Add(verb);

      return verbs;
    }
  }
  #endregion

  #region Events

  /// <summary>
  /// Event raised when components are changed.
  /// </summary>
  /// <param name="sender">The source of the event.</param>
  /// <param name="e">A <see cref="ComponentChangedEventArgs"/>  that contains the event data.</param>
  public void OnComponentChanged(object sender, ComponentChangedEventArgs e)
  {
    // Refresh the associated control.
    ChartControl control = (ChartControl) base.Control;
    control.Refresh();
  }

  /// <summary>
  /// Event raised when the Refresh verb is invoked. 
  /// </summary>
  /// <param name="sender">The source of the event.</param>
  /// <param name="e">An <see cref="EventArgs"/>  that contains the event data.</param>
  public void ClearChart(object sender, EventArgs e)
  {
    ChartControl control = (ChartControl) Control;
    // Clearing alone does not repaint, so the control is refreshed right after so the designer
    // surface matches the emptied chart.
    control.Clear();
    control.Refresh();

    // Notify changes.
    PropertyDescriptorCollection pdc = TypeDescriptor.GetProperties(Component);
    PropertyDescriptor pd = pdc.Find("Name", true);
    // The changed-member descriptor is "Name" even though the whole chart changed; the new state
    // is passed so the host marks the document dirty and regenerates code.
    this.RaiseComponentChanged(pd, null, control.State);
   }

  /// <summary>
  /// Event raised when the Wizard verb is invoked.
  /// </summary>
  /// <param name="sender">The source of the event.</param>
  /// <param name="e">An <see cref="EventArgs"/>  that contains the event data.</param>
  public void ShowWizard(object sender, EventArgs e)
  {
    ChartControl control = (ChartControl) Control;
    control.Wizard.ShowDialog();

    // Notify the changes.    
    PropertyDescriptorCollection pdc = TypeDescriptor.GetProperties(Component);
    // Only this handler reports the change against the Charts property.
    PropertyDescriptor pd = pdc.Find("Charts", true);
    this.RaiseComponentChanged(pd, null, control.State);
  }

  /// <summary>
  /// Event raised when the Editor verb is invoked.
  /// </summary>
  /// <param name="sender">The source of the event.</param>
  /// <param name="e">An <see cref="EventArgs"/>  that contains the event data.</param>
  public void OpenEditor(object sender, EventArgs e)
  {
    ChartControl control = (ChartControl)Control;
    control.ShowEditor();

    // Notify the changes.
    PropertyDescriptorCollection pdc = TypeDescriptor.GetProperties(Component);
    PropertyDescriptor pd = pdc.Find("Name", true);
    this.RaiseComponentChanged(pd, null, control.State);
  }

  /// <summary>
  /// Event raised when the Printing verb is invoked.
  /// </summary>
  /// <param name="sender">The source of the event.</param>
  /// <param name="e">An <see cref="EventArgs"/>  that contains the event data.</param>
  public void ShowPrintDialog(object sender, EventArgs e)
  {
    PrintManager pManager = new PrintManager((ChartControl)Control);
    pManager.ShowDialog();
  }

  /// <summary>
  /// Event raised when the Export verb is invoked.
  /// </summary>
  /// <param name="sender">The source of the event.</param>
  /// <param name="e">An <see cref="EventArgs"/>  that contains the event data.</param>
  public void ShowImageExportDialog(object sender, EventArgs e)
  {
    ChartControl control = (ChartControl) Control;
    control.ImageExport.ShowDialog();

    // Notify changes.
    PropertyDescriptorCollection pdc = TypeDescriptor.GetProperties(Component);
    PropertyDescriptor pd = pdc.Find("Name", true);
    this.RaiseComponentChanged(pd, null, control.State);
  }

	/// <summary>
	/// Event raised when the "Create Binding with Database" verb is invoked.
	/// </summary>
	/// <param name="sender">The source of the event.</param>
	/// <param name="e">An <see cref="EventArgs"/>  that contains the event data.</param>
  public void ShowDataBindingWizard(object sender, EventArgs e)
  {
    // The component is cast here, while the other handlers cast Control.
    ChartControl control = (ChartControl) base.Component;

    DataBindingWizardForm wizardForm = new DataBindingWizardForm(control.ChartControlBase, this.Component.Site);
    wizardForm.ShowDialog();
    // The wizard form is disposed right after its modal dialog closes, because ShowDialog does not
    // dispose it.
    wizardForm.Dispose();
    PropertyDescriptorCollection pdc = TypeDescriptor.GetProperties(Component);
    // The change is reported against DataSource so the host serializes the binding the wizard
    // created.
    PropertyDescriptor pd = pdc.Find("DataSource", true);
    this.RaiseComponentChanged(pd, null, control.State);
  }

  #endregion

  #region Protected Methods
  /// <summary>
  /// Releases the unmanaged resources used by the ControlDesigner and optionally releases the managed resources.
  /// </summary>
  /// <param name="disposing">Flagging boolean to check wether or not managed resources need to be disposed.</param>
  protected override void Dispose(bool disposing)
  {
    // Removes the provider added in Initialize, so the manager does not keep calling into a
    // disposed designer.
    IDesignerSerializationManager manager =
        (IDesignerSerializationManager)this.GetService(
            typeof(IDesignerSerializationManager));
    if(manager != null)
      manager.RemoveSerializationProvider(this);

    base.Dispose(disposing);
  }
  #endregion

  #region Public Methods

  /// <summary>
  /// Initializes the designer with the specified component.
  /// </summary>
  /// <param name="comp">The component to which this designer is attached.</param>
  public override void Initialize(IComponent comp)
  {
    // Initialize the base class.
    base.Initialize(comp);

    // Add serialization provider.
    IDesignerSerializationManager manager =
        (IDesignerSerializationManager)this.GetService(
            typeof(IDesignerSerializationManager));
    // The manager can be missing from some hosts; then no provider is registered and collections
    // use the default serializer.
    if(manager != null)
      manager.AddSerializationProvider(this);
  }

  #endregion

  #region IDesignSerializationProvider Members

  /// <summary>
  /// Returns the serializer to be used to serialize the specified object type, using the
  /// specified serialization manager object.
  /// </summary>
  /// <param name="manager">An object through which to access serialization services.</param>
  /// <param name="currentSerializer">A general serializer for returning the requested serializer.</param>
  /// <param name="objectType">The type of the object this serializer should serialize.</param>
  /// <param name="serializerType">The type of serializer desired; for example, <c>typeof(TypeCodeDomSerializer)</c>.</param>
  /// <returns>An <see cref="IDesignerSerializationProvider"/> instance.</returns>
  public object GetSerializer(
    IDesignerSerializationManager manager,
    object currentSerializer,
    Type objectType,
    Type serializerType)
  {
    // Only these five collection types are redirected; for every other type the serializer the
    // manager already chose is returned unchanged.
    if((objectType == typeof(ChartCollection)) ||
      (objectType == typeof(LegendCollection))
      || (objectType == typeof(ChartLabelCollection))
      || (objectType == typeof(WatermarkCollection))
      || (objectType == typeof(Xceed.Chart.Core.InteractivityOperationsCollection)))
    {

      // The context property is used to check that the collection being serialized is a property
      // of this designer's component, and not the same collection type owned by another component.
      PropertyDescriptor dp =
        manager.Context[typeof(PropertyDescriptor)] as PropertyDescriptor;
      if(dp != null && dp.ComponentType.IsAssignableFrom(this.Component.GetType()))
      {
        // CollectionSerializerKey is used only as a lookup key, so whatever serializer the manager
        // has for that key is returned for all five collection types.
        return manager.GetSerializer(
          typeof(CollectionSerializerKey),
          serializerType);
      }
    }
    // Returning the current serializer, which may be null, leaves the manager's normal choice in
    // place.
    return currentSerializer;
  }

  /// <summary>
  /// Empty marker type whose only role is to be the key in the serializer lookup above.
  /// </summary>
  [Serializable]
  public class CollectionSerializerKey
  {
  }
  #endregion

  #endregion
}

#endregion // ChartControlDesigner

}
