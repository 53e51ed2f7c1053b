/*
 * Supplies a control designer that hides inherited members which a seven-segment character does
 * not use. Its filters remove those members from the designer's property and event lists, and the
 * control itself keeps them.
 */
namespace Solvonex.Design{
  using System.Collections;

  public class SevenSegmentCharacterDesigner : System.Windows.Forms.Design.ControlDesigner{
    /// <summary>
    /// Post-filters Done Properties
    /// </summary>
    /// <param name="properties">Properties To Post-Filter</param>
    protected override  void PostFilterProperties( IDictionary properties ){
      // The base filter runs first, and the removals then apply to the finished set of properties.
      // An IDictionary Remove of a missing key does nothing, so a misspelled name fails silently.
      base.PostFilterProperties( properties );;
      properties.Remove( "BackgroundImage" );
      properties.Remove( "ImeMode" );
      properties.Remove( "RightToLeft" );
      properties.Remove( "Text" );
      properties.Remove( "Font" );
      properties.Remove( "ForeColor" );
      properties.Remove( "TabStop" );
      properties.Remove( "TabIndex" );
      properties.Remove( "CausesValidation" );
    }
    /// <summary>
    /// Post-filters Done Events
    /// </summary>
    /// <param name="events">Events To Post-Filter</param>
    protected override  void PostFilterEvents( IDictionary events ){
      base.PostFilterEvents( events );
      events.Remove( "BackgroundImageChanged" );
      events.Remove( "ImeModeChanged" );
      events.Remove( "RightToLeftChanged" );
      events.Remove( "TextChanged" );
      events.Remove( "FontChanged" );
      events.Remove( "ForeColorChanged" );
      events.Remove( "TabStopChanged" );
      events.Remove( "TabIndexChanged" );
      events.Remove( "CausesValidationChanged" );
      // Besides the change events that match the removed properties, validation, keyboard and
      // focus events are hidden too.
      events.Remove( "Validating" );
      events.Remove( "Validated" );
      events.Remove( "KeyDown" );
      events.Remove( "KeyUp" );
      events.Remove( "KeyPress" );
      events.Remove( "Enter" );
      events.Remove( "Leave" );
    }
  }
}
