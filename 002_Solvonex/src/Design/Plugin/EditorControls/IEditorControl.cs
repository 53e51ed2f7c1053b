using System;
using System.ComponentModel;
using System.Globalization;
using Solvonex.Classes;

namespace Solvonex.Design.Plugin.EditorControls
{
	/// <summary>
	/// An editor control that edits one property of the page's Value, named by its PropertyName. The
	/// page calls LoadValue with its Value whenever it gets an object, and the control writes every
	/// edit straight back to that object.
	/// </summary>
	internal interface IEditorControl
	{
		void LoadValue(object target);
	}

	/// <summary>
	/// Reads and writes the property an editor control is bound to. A property that holds a value
	/// object (a sub-object such as ValueDouble, whose [DefaultProperty] names its value, AsDouble) is
	/// edited through that default property, so the control's own value object stays in place and
	/// raises its change events.
	/// </summary>
	internal static class EditorBinding
	{
		#region Public Methods
		/// <summary>
		/// The object and property that hold the edited value, or false when the target has no
		/// property of that name.
		/// </summary>
		public static bool Find(object target, string propertyName, out object owner, out PropertyDescriptor property)
		{
			owner = target;
			property = null;
			if ((target == null) || string.IsNullOrEmpty(propertyName))
				return false;
			// The type's properties, not the sited component's, so a property that a designer hides
			// from the grid (e.g. Text) can still be edited on the page.
			property = TypeDescriptor.GetProperties(target.GetType())[propertyName];
			if (property == null)
				return false;

			// A value object (ValueDouble, ValueLong...) names its value in [DefaultProperty].
			object value = property.GetValue(target);
			if (value is SubClassBase)
			{
				PropertyDescriptor inner = TypeDescriptor.GetDefaultProperty(value);
				if (inner != null)
				{
					owner = value;
					property = inner;
				}
			}
			return true;
		}

		/// <summary>
		/// The bound value, or null when the property is not found.
		/// </summary>
		public static object GetValue(object target, string propertyName)
		{
			object owner;
			PropertyDescriptor property;
			if (!Find(target, propertyName, out owner, out property))
				return null;
			return property.GetValue(owner);
		}

		/// <summary>
		/// The type of the bound value, or null when the property is not found.
		/// </summary>
		public static Type GetValueType(object target, string propertyName)
		{
			object owner;
			PropertyDescriptor property;
			if (!Find(target, propertyName, out owner, out property))
				return null;
			return property.PropertyType;
		}

		/// <summary>
		/// Writes value to the bound property; the owner's setter repaints the control.
		/// </summary>
		public static void SetValue(object target, string propertyName, object value)
		{
			object owner;
			PropertyDescriptor property;
			if (!Find(target, propertyName, out owner, out property))
				return;
			property.SetValue(owner, value);
		}

		/// <summary>
		/// The bound value as text, through the property's converter.
		/// </summary>
		public static string GetText(object target, string propertyName)
		{
			object owner;
			PropertyDescriptor property;
			if (!Find(target, propertyName, out owner, out property))
				return string.Empty;
			object value = property.GetValue(owner);
			if (value is string)
				return (string)value;
			return property.Converter.ConvertToString(null, CultureInfo.CurrentCulture, value);
		}

		/// <summary>
		/// Converts text through the property's converter and writes it. Text that does not convert
		/// throws, and the property keeps its value.
		/// </summary>
		public static void SetText(object target, string propertyName, string text)
		{
			object owner;
			PropertyDescriptor property;
			if (!Find(target, propertyName, out owner, out property))
				return;
			if (property.PropertyType == typeof(string))
				property.SetValue(owner, text);
			else
				property.SetValue(owner, property.Converter.ConvertFromString(null, CultureInfo.CurrentCulture, text));
		}
		#endregion
	}
}
