using System.Collections;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;

namespace Solvonex.Design
{
    /// <summary>
    /// Represents a designer for the GaugeLinear Control.
    /// </summary>
    public class GaugeLinearDesigner : ControlDesigner
    {
        #region CONSTRUCTOR - DESTRUCTOR
        /// <summary>
        /// Class constructor.
        /// </summary>
        public GaugeLinearDesigner()
            : base()
        {
        }
        #endregion

        #region METHODS
        #region PROTECTED
        /// <summary>
        /// Filter the component properties getting out of the list some that could be visible in design-time, but they may can't be useful when the component will be in execution.
        /// </summary>
        protected override void PostFilterProperties(IDictionary properties)
        {
            // The base filter runs first so that its property set is complete before these entries
            // are taken out.
            base.PostFilterProperties(properties);
            //Filter properties            
            properties.Remove("BackgroundImage");
            // IDictionary.Remove does nothing for a missing key, so each name may be removed even
            // if an earlier filter already dropped it.
            properties.Remove("ImeMode");
            properties.Remove("RightToLeft");
            // These properties are hidden from the designer's property grid. They stay on the
            // control, so code can still set them.
            properties.Remove("Text");
            properties.Remove("TabStop");
            properties.Remove("TabIndex");
            properties.Remove("CausesValidation");
        }

        /// <summary>
        /// Filter the component events getting out of the list some that could be visible in design-time, but they may can't be useful when the component will be in execution.
        /// </summary>
        protected override void PostFilterEvents(IDictionary events)
        {
            // The base filter runs first so that its event list is complete before these entries
            // are removed.
            base.PostFilterEvents(events);
            //Filter events     
            events.Remove("BackgroundImageChanged");
            events.Remove("ImeModeChanged");
            events.Remove("RightToLeftChanged");
            // Keyboard, focus and validation events are hidden along with TabStop, TabIndex and
            // CausesValidation, whose properties are dropped in PostFilterProperties.
            events.Remove("KeyDown");
            events.Remove("KeyUp");
            events.Remove("KeyPress");
            events.Remove("Enter");
            events.Remove("Leave");
            events.Remove("Validating");
            events.Remove("Validated");
            // TextChanged is hidden because the Text property is also removed from the grid.
            events.Remove("TextChanged");
            events.Remove("TabStopChanged");
            events.Remove("TabIndexChanged");
            events.Remove("CausesValidationChanged");
        }
        #endregion
        #endregion
    }
}
