/*
 * Supplies the collection editor for angular gauge pointers. It builds a one-entry pool holding a
 * single PointerGaugeAngularEditorPlugIn, names PointerGaugeAngular as the item type, and routes
 * each item to that shared pool entry.
 */
namespace Solvonex.Design
{
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;

	using Solvonex;
  using Solvonex.Classes;

	[DesignerCategory("code")]
	[ToolboxItem(false)]
	public class PointerGaugeAngularCollectionEditorPlugIn : PlugInCollection
	{
		public PointerGaugeAngularCollectionEditorPlugIn()
			: base()
		{
			this.Title = "Pointer Collection Editor";
		}
		protected override PlugInStandard[] CreatePlugInPool()
		{
			return new PlugInStandard[] {new PointerGaugeAngularEditorPlugIn()};
		}
		protected override Type[] Types
		{
			get
			{
				return new Type[] { typeof(PointerGaugeAngular) };
			}
		}
		protected override PlugInStandard GetClassPlugIn(object value)
		{
			// Every PointerGaugeAngular maps to pool slot 0; any other value gets null.
			if (value is PointerGaugeAngular) return PlugInPool[0];
			return null;
		}
		protected override int GetPlugInIndex(object value)
		{
			if (value is PointerGaugeAngular) return 0;
			return 0;
		}
	}
}
