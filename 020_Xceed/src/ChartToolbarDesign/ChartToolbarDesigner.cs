/*
 * Adds three design-time verbs to a chart toolbar control, each tied to a handler that changes the
 * control being designed. The Verbs getter builds a new collection on each access. Each handler
 * casts Control to ChartToolbarControl, so attaching this designer to any other control type
 * throws InvalidCastException when a verb runs.
 */
using System;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace ChartToolbarDesign
{
	internal class ChartToolbarDesigner : System.Windows.Forms.Design.ControlDesigner
	{
		public ChartToolbarDesigner()
		{
			Xceed.Chart.Licenser.Unlock();
		}
		
		public override System.ComponentModel.Design.DesignerVerbCollection Verbs
		{
			get
			{
				DesignerVerbCollection collVerbs = new DesignerVerbCollection();

				EventHandler h = new EventHandler(OnResetDefaults);
				// Each caption is looked up by numeric id in the string table, and verbs are
				// listed in the order they are added.
				DesignerVerb verb = new DesignerVerb(
					Resources2.StringTable.GetString(10826),
					h
					);
				collVerbs.Add(verb);

				h = new EventHandler(OnClearButtons);
				verb = new DesignerVerb(
					Resources2.StringTable.GetString(10872),
					h
					);
				collVerbs.Add(verb);

				h = new EventHandler(OnEditButtons);
				verb = new DesignerVerb(
					Resources2.StringTable.GetString(10910),
					h
					);
				collVerbs.Add(verb);

				return collVerbs;
			}
		}

		public void OnResetDefaults(object sender,EventArgs e)
		{
            Xceed.Chart.ChartToolbarControl ctrl = (Xceed.Chart.ChartToolbarControl) Control;
			ctrl.ResetDefaults();
		}

		public void OnClearButtons(object sender,EventArgs e)
		{
            Xceed.Chart.ChartToolbarControl ctrl = (Xceed.Chart.ChartToolbarControl) Control;
			ctrl.ButtonsConfig.Clear();
			// Invalidate makes the control repaint, so the emptied button set shows right away.
			ctrl.Invalidate();
		}

		public void OnEditButtons(object sender,EventArgs e)
		{
            Xceed.Chart.ChartToolbarControl ctrl = (Xceed.Chart.ChartToolbarControl) Control;
			yrpcSVr7xkZyQdVoQ9.ButtonsConfigDialog dlg = new yrpcSVr7xkZyQdVoQ9.ButtonsConfigDialog();
			dlg.ButtonsConfig = ctrl.ButtonsConfig;
			// On Cancel the control's ButtonsConfig is left as it was. Any other result assigns
			// the dialog's ButtonsConfig back through the property.
			if(dlg.ShowDialog() == DialogResult.Cancel)
				return;
			ctrl.ButtonsConfig = dlg.ButtonsConfig;
		}
	}
}
