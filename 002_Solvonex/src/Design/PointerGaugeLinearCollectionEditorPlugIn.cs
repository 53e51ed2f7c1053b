/*
 * Supplies the collection editor for linear gauge pointers. It uses a one-entry pool whose single
 * PointerGaugeLinearEditorPlugIn edits every PointerGaugeLinear item.
 */
namespace Solvonex.Design
{
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;

	using Solvonex;

	[DesignerCategory("code")]
	[ToolboxItem(false)]
	public class PointerGaugeLinearCollectionEditorPlugIn : PlugInCollection
	{
		public PointerGaugeLinearCollectionEditorPlugIn()
			: base()
		{
			this.Title = "Pointer Collection Editor";
		}
		protected override PlugInStandard[] CreatePlugInPool()
		{
			return new PlugInStandard[] {new PointerGaugeLinearEditorPlugIn()};
		}
		/// <summary>
		/// Declares PointerGaugeLinear as the only item type this editor handles.
		/// </summary>
		protected override Type[] Types
		{
			get
			{
				return new Type[] { typeof(Solvonex.Classes.PointerGaugeLinear) };
			}
		}
		protected override PlugInStandard GetClassPlugIn(object value)
		{
            // A value that does not match returns null, so no plug-in edits it.
            if (value is Solvonex.Classes.PointerGaugeLinear) return PlugInPool[0];
			return null;
		}
		protected override int GetPlugInIndex(object value)
		{
            if (value is Solvonex.Classes.PointerGaugeLinear) return 0;
			return 0;
		}
	}
}
