namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.ComponentModel.Design.Serialization;
  using System.Globalization;

  /// <summary>
  /// Converter of collection items. The items expand in the property grid like other sub-objects,
  /// and the designer writes each one as its parameterless constructor followed by its property
  /// assignments before adding it to the collection.
  /// </summary>
  public class CollectionItemConverter : ExpandableObjectConverter {

    public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
      if(destinationType == typeof(InstanceDescriptor))
        return true;
      return base.CanConvertTo(context, destinationType);
    }

    /// <summary>
    /// The descriptor is incomplete, so the serializer also writes the item's changed properties.
    /// </summary>
    public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) {
      if(destinationType == typeof(InstanceDescriptor) && value != null)
        return new InstanceDescriptor(value.GetType().GetConstructor(Type.EmptyTypes), null, false);
      return base.ConvertTo(context, culture, value, destinationType);
    }
  }
}
