/*
 * Provides a two-state indicator control that paints an IndicatorLed from a ValueBoolean.
 * CreateObjects builds both sub-objects and subscribes to the value's Changing and Changed events.
 * Their handlers raise these again as ValueBeforeChange and ValueChanged, with the Led as sender.
 * SetDefaults styles the indicator as a lime rounded rectangle with an etched bezel, and DoPaint
 * hands the current boolean to the indicator's Draw.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using Solvonex.Types;
using Solvonex.Classes;

namespace Solvonex.Instrumentation.Standard
{
	/// <summary>
    /// The Led is a 2 state control that is commonly used to report diagnostic status of the application.
	/// </summary>
	[ToolboxBitmap(typeof(ToolboxBitmaps.Access), "Led.bmp")]
	[LicenseProvider(typeof(SolvonexLicenseProviderStd))]
    [DesignerCategory("code")]
    [Designer(typeof(Solvonex.Design.LedDesigner))]
	[DefaultEvent("ValueChanged")]
	[DefaultProperty("Name")]
    [Description("Led")]
	public class Led : ControlBase
	{
		
		#region Private Members
        /// <summary>
        /// LicenseManager.Validate fills this in the constructor; Dispose releases it and sets it
        /// to null, so a second dispose skips it.
        /// </summary>
        private System.ComponentModel.License m_License;
        private ValueBoolean m_Value;
        private IndicatorLed m_Indicator;

        #endregion

        #region Constructors and Destructors

        public Led()
            : base()
        {
            // Validate throws when no license can be granted, so the control is never created in
            // that case.
            m_License = LicenseManager.Validate(typeof(Led), this);
            DoCreate();
            // The size is set after DoCreate and matches DefaultSize at 32×32.
            Size = new Size(32, 32);
            return;
        }

        ~Led()
        {
            // The finalizer passes false, but the license is still disposed by the override below.
            Dispose(false);
            return;
        }

        protected override void Dispose(bool disposing)
        {
            if (m_License != null)
            {
                m_License.Dispose();
                m_License = null;
            }
            base.Dispose(disposing); 
            return;
        }
        #endregion

        #region Public Properties

        protected override Design.PlugInStandard GetPlugIn()
        {
            return new Design.LedEditorPlugIn();
        }

        protected override string GetPlugInTitle()
        {
            return "Led";
        }

        #endregion

        #region Protected Methods
        protected override void CreateObjects()
        {
            m_Value = new Solvonex.Classes.ValueBoolean();
            AddSubClass(Value);
            // The handlers are attached once to this instance, which the Value setter never
            // replaces, so they stay connected after Value is assigned.
            m_Value.Changing += new Solvonex.Delegates.ValueBooleanEventHandler(this.OnValueBeforeChange);

            m_Indicator = new Solvonex.Classes.IndicatorLed();
            AddSubClass(Indicator);
            m_Value.Changed += new Solvonex.Delegates.ValueBooleanEventHandler(this.OnValueChanged);
            return;
        }

        protected override void SetDefaults()
        {
            base.SetDefaults();

            //Indicator
            Indicator.Text = "";
            Indicator.Style = ShapeBasic.Roundrect;
            Indicator.ColorActive = Color.Lime;
            Indicator.ColorInactiveAuto = true;
            // The inactive color is derived from the same lime as ColorActive, with
            // ColorInactiveAuto also turned on.
            Indicator.ColorInactive = PaintArgs.ToOffColor(Color.Lime);
            Indicator.Bezel.Style = BevelStyle.Etched;
            Indicator.Bezel.Thickness = 4;
            Indicator.Style3D = IndicatorStyleLED3D.Reflective;
            // The bezel color is left as Color.Empty rather than a chosen color.
            Indicator.Bezel.Color = Color.Empty;
            Indicator.TextColorActive = Color.Black;
            Indicator.TextColorInactive = Color.White;
            return;
        }

        protected override Size DefaultSize
        {
            get
            {
                return new Size(32, 32);
            }
        }

        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            // This only forwards to the base, so no property here triggers auto-sizing.
            base.PropertyChangedHook(sender, propertyName);
            return;
        }
        #endregion

        #region Public Properies

        #region Events
        /// <summary>
        /// This is the private delegate behind ValueChanged; the public accessors combine and
        /// remove handlers on it.
        /// </summary>
        private event Solvonex.Delegates.ValueBooleanEventHandler ValueChangedEvent;

        /// <summary>
        /// Value changed event. Triggered after user value change, or call to "AsBoolean".
        /// </summary>
        [Category("Solvonex")]
        public event Solvonex.Delegates.ValueBooleanEventHandler ValueChanged
        {
            // Synchronized accessors lock the instance, so concurrent add and remove calls cannot
            // lose a handler.
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            add { ValueChangedEvent = (Solvonex.Delegates.ValueBooleanEventHandler)Delegate.Combine(ValueChangedEvent, value); }
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            remove { ValueChangedEvent = (Solvonex.Delegates.ValueBooleanEventHandler)Delegate.Remove(ValueChangedEvent, value); }
        }


        private event Solvonex.Delegates.ValueBooleanEventHandler ValueBeforeChangeEvent;

        /// <summary>
        /// Value before change event. Triggered before the value changes.
        /// </summary>
        [Category("Solvonex")]
        public event Solvonex.Delegates.ValueBooleanEventHandler ValueBeforeChange
        {
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            add { ValueBeforeChangeEvent = (Solvonex.Delegates.ValueBooleanEventHandler)Delegate.Combine(ValueBeforeChangeEvent, value); }
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            remove { ValueBeforeChangeEvent = (Solvonex.Delegates.ValueBooleanEventHandler)Delegate.Remove(ValueBeforeChangeEvent, value); }
        }
        #endregion

        #region Properties 

        private bool ShouldSerializeValue()
        {
            return ((ISubClassBase)Value).ShouldSerialize();
        }

        private void ResetValue()
        {
            ((ISubClassBase)Value).ResetToDefault();
        }

        [Category("Solvonex")]
        [Description("Value Properties")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ValueBoolean Value
        {
            get
            {
                return m_Value;
            }
            set
            {
                // Only AsBoolean is copied into the existing object, so the assigned ValueBoolean
                // is not kept, and a null value throws.
                m_Value.AsBoolean = value.AsBoolean;                
            }
        }

        private bool ShouldSerializeIndicator()
        {
            return ((ISubClassBase)Indicator).ShouldSerialize();
        }

        private void ResetIndicator()
        {
            ((ISubClassBase)Indicator).ResetToDefault();
        }

        [Category("Solvonex")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicator Properties")]
        public Solvonex.Classes.IndicatorLed Indicator
        {
            get
            {
                return m_Indicator;
            }
        }
        #endregion

        /// <summary>
        /// The event is raised again with the Led as sender, passing the value's event arguments on
        /// unchanged; with no subscribers nothing is called.
        /// </summary>
        private void OnValueChanged(System.Object sender, Solvonex.Classes.ValueBooleanEventArgs e)
        {
            if (ValueChangedEvent != null)
                ValueChangedEvent(this, e);
            return;
        }

        /// <summary>
        /// This is raised from the value's Changing event, so subscribers see the change before it
        /// takes effect.
        /// </summary>
        private void OnValueBeforeChange(System.Object sender, Solvonex.Classes.ValueBooleanEventArgs e)
        {
            if (ValueBeforeChangeEvent != null)
                ValueBeforeChangeEvent(this, e);
            return;
        }

        #endregion

        #region Protected Methods

        /// <summary>
        /// Painting depends only on Value.AsBoolean; the indicator chooses the colors and the shape
        /// itself.
        /// </summary>
        protected override void DoPaint(PaintArgs p)
        {
            ((IIndicatorLed)Indicator).Draw(p, Value.AsBoolean);
        }


        #endregion
    }
}
