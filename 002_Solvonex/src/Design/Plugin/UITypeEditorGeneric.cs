using System;
using System.ComponentModel;
using System.Drawing.Design;

namespace Solvonex.Design
{
	/// <summary>
	/// Opens an object's editor page. (Skeleton: the plug-in framework issue completes it.)
	/// </summary>
	public class UITypeEditorGeneric : UITypeEditor
	{
		public object EditValue(object value, bool designTimeStyle, bool modal) { return value; }
	}
}
