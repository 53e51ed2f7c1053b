using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Solvonex.Classes;

namespace Solvonex.Design
{
	/// <summary>
	/// Opens the editor page of a control, sub-object or collection (an ISupportUITypeEditor) in a
	/// PlugInEditorForm titled with its GetPlugInTitle(). Registered on the library's classes with
	/// [Editor(typeof(UITypeEditorGeneric), typeof(UITypeEditor))], so the property grid shows a
	/// "..." button for them, and ShowEditorCustom opens it from code.
	/// </summary>
	public class UITypeEditorGeneric : UITypeEditor
	{
		#region Public Methods
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}

		/// <summary>
		/// From the property grid: a modal editor in design-time style. The object is edited in
		/// place, so the same object is returned.
		/// </summary>
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			PlugInEditorForm form = CreateForm(value, true);
			if (form == null)
				return value;
			IWindowsFormsEditorService service = (provider == null) ? null : (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
			if (service != null)
				service.ShowDialog(form);
			else
				form.ShowDialog();
			form.Dispose();
			if (context != null)
				context.OnComponentChanged();
			return value;
		}

		/// <summary>
		/// Opens value's editor: modal waits until it is closed; otherwise it stays open beside the
		/// caller and is disposed when closed. Nothing opens for an object without a page.
		/// </summary>
		public object EditValue(object value, bool designTimeStyle, bool modal)
		{
			PlugInEditorForm form = CreateForm(value, designTimeStyle);
			if (form == null)
				return value;
			if (modal)
			{
				form.ShowDialog();
				form.Dispose();
			}
			else
				form.Show();
			return value;
		}
		#endregion

		#region Private Methods
		private static PlugInEditorForm CreateForm(object value, bool designTimeStyle)
		{
			ISupportUITypeEditor editable = value as ISupportUITypeEditor;
			if (editable == null)
				return null;
			PlugInStandard plugIn = editable.GetPlugIn();
			if (plugIn == null)
				return null;
			return new PlugInEditorForm(plugIn, editable.GetPlugInTitle(), value, designTimeStyle);
		}
		#endregion
	}
}
