/*
 * Adjusts how single-line edit controls appear in the forms designer. It hides text-box properties
 * and events that do not apply to them, and it blocks vertical resizing when the component is an
 * EditBase with AutoSize turned on.
 */
namespace Solvonex.Design
{
	using System.ComponentModel;
	using System.Collections;
	using System.Windows.Forms;
	using System.Windows.Forms.Design;
    using Solvonex.Classes;

	/// <summary>
	/// Designer for EditString components.
	/// </summary>
  public class EditDesignerString : ControlDesigner
  {
    /// <summary>
    /// Some entries are removed before the base filtering runs and some after it, so each listed
    /// name is gone from the final set.
    /// </summary>
    protected override void PostFilterProperties (IDictionary properties)
    {
      properties.Remove("WordWrap");
      properties.Remove("Lines");
      properties.Remove("Multiline");
      properties.Remove("ScrollBars");
      properties.Remove("AcceptsReturn");
      properties.Remove("AcceptsTab");
      properties.Remove("Text");
      properties.Remove("ImeMode");
      base.PostFilterProperties (properties);
      properties.Remove("BackgroundImage");
      properties.Remove("CharacterCasing");
    }

    protected override void PostFilterEvents (IDictionary events)
    {
      base.PostFilterEvents(events);
      events.Remove("TextChanged");
      events.Remove("MultilineChanged");
    }

    // Prevent vertical sizing when AutoSize = true in design time editor
    public override SelectionRules SelectionRules
    {
      get 
      {
        // Components that are not an EditBase, or that have AutoSize off, keep the base rules
        // unchanged.
        if (Component is EditBase)
        {
          if (((EditBase)Component).AutoSize)
          {
            // ANDing with the complements clears only the top and bottom flags, so a control that
            // could move and size on all sides can still move and resize left and right.
            return base.SelectionRules & (~SelectionRules.TopSizeable) & (~SelectionRules.BottomSizeable);
            }
        }
        return base.SelectionRules;
        }
      }
    }
}
