/*
 * Adjusts how numeric edit controls appear in the forms designer. Like the string designer, it
 * hides text-box properties and events, and it also drops RightToLeft and PasswordChar. Vertical
 * resizing is blocked whenever AutoSize is on.
 */
namespace Solvonex.Design
{
	using System.ComponentModel;
	using System.Collections;
	using System.Windows.Forms;
	using System.Windows.Forms.Design;
    using Solvonex.Classes;

	/// <summary>
	/// Designer for EditDouble components.
	/// </summary>
	public class EditDoubleDesigner : ControlDesigner
  {
    /// <summary>
    /// Properties are removed both before and after the base filtering, so every listed name is
    /// absent from what the designer shows.
    /// </summary>
    protected override void PostFilterProperties (IDictionary properties)
    {
      properties.Remove ("WordWrap");
      properties.Remove ("Lines");
      properties.Remove ("Multiline");
      properties.Remove ("ScrollBars");
      properties.Remove ("AcceptsReturn");
      properties.Remove ("AcceptsTab");
      properties.Remove ("Text");
      properties.Remove ("ImeMode");
      properties.Remove ("RightToLeft");
      base.PostFilterProperties (properties);
      properties.Remove ("BackgroundImage");
      properties.Remove ("CharacterCasing");
      properties.Remove ("PasswordChar");
    }

    protected override void PostFilterEvents (IDictionary events)
    {
      base.PostFilterEvents(events);
      events.Remove ("TextChanged");
      events.Remove ("MultilineChanged");
    }

    // Prevent vertical sizing when AutoSize = true in design time editor
    public override SelectionRules SelectionRules
    {
      get 
      {
        // This assumes the component is an EditBase, because the as cast gives null for any other
        // type and reading AutoSize would then throw.
        if ((Component as EditBase).AutoSize == true)
        {
          // Only the top and bottom sizing flags are masked off, so moving and horizontal sizing
          // follow the base rules.
          return (base.SelectionRules & 
                  (~SelectionRules.TopSizeable) & 
                  (~SelectionRules.BottomSizeable));
        }
        else
          return base.SelectionRules;
      }
    }



  }
}
