/*
 * Edits a free-form string. Typed text stays in the control's Text until Enter copies it into a
 * ValueString, while Escape rewrites Text from the stored value and so throws the edit away. Any
 * change the value object reports, including one made from code, also rewrites Text. The value's
 * Changed and Changing events are re-raised as ValueChanged and ValueBeforeChange with the control
 * as sender.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Solvonex.Types;
using Solvonex.Classes;
using Solvonex.Delegates;
using Solvonex.Design;

namespace Solvonex.Instrumentation.Standard
{
    [DefaultProperty("Name")]
    [DesignerCategory("code")]
    [ToolboxItem(true)]
    [ToolboxBitmap(typeof(ToolboxBitmaps.Access), "EditString.bmp")]
    [Description("EditString")]
    [LicenseProvider(typeof(SolvonexLicenseProviderStd))]
    [Designer(typeof(EditDesignerString))]
    [DefaultEvent("ValueChanged")]
    public class EditString : EditBase 
    {
        /// <summary>
        /// License from the constructor; Dispose releases it and nulls the field so repeated calls
        /// skip it.
        /// </summary>
        private License m_License;
        private ValueString m_Value;

        public EditString()
        {
            // Throws LicenseException when no license is granted, before DoCreate builds the value
            // object.
            this.m_License = LicenseManager.Validate(typeof(EditString), this);
            this.DoCreate();
        }

        ~EditString()
        {
            Dispose(false);
        }

        protected override void Dispose(bool disposing)
        {
            if (m_License != null)
            {
                m_License.Dispose();
                m_License = null;
            }

            base.Dispose(disposing);
        }

        protected override PlugInStandard GetPlugIn()
        {
            return new EditStringEditorPlugIn();
        }

        protected override string GetPlugInTitle()
        {
            return "Edit String";
        }

        protected override void CreateObjects()
        {
            this.m_Value = new ValueString();
            this.AddSubClass(this.Value);
            this.Value.Changed += new ValueStringEventHandler(this.OnValueChanged);
            this.Value.Changing += new ValueStringEventHandler(this.OnValueBeforeChange);
        }

        protected override void SetDefaults()
        {
            base.SetDefaults();

            this.Value.AsString = "Edit";
        }

        protected override Size DefaultSize
        {
            get
            {
                return new Size(100, 20);
            }
        }

        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            // Keeps the box in step with Value, so assignments to Value from code also show up in
            // the text.
            if (sender == this.Value)
            {
                this.UpdateText();
            }

            base.PropertyChangedHook(sender, propertyName);
        }

        [Category("Solvonex")]
        public event ValueStringEventHandler ValueChanged;

        [Category("Solvonex")]
        public event ValueStringEventHandler ValueBeforeChange;

        private bool ShouldSerializeValue()
        {
            return this.Value.ShouldSerialize();
        }

        private void ResetValue()
        {
            this.Value.ResetToDefault();
        }

        [Category("Solvonex")]
        [Description("")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ValueString Value 
        {
            get { return this.m_Value; }
            set
            {
                // Copies the string into the existing ValueString so the subscriptions made in
                // CreateObjects survive; a null argument throws NullReferenceException.
                this.m_Value.AsString = value.AsString;
            }
        }

        private void OnValueChanged(object sender, ValueStringEventArgs e)
        {
            if (ValueChanged != null)
            {
                ValueChanged(this, e);
            }
        }

        private void OnValueBeforeChange(object sender, ValueStringEventArgs e)
        {
            if (ValueBeforeChange != null)
            {
                ValueBeforeChange(this, e);
            }
        }

        // Process this key press event so that we only allow the appropriate
        // keys.
        protected override void InternalOnKeyPress(KeyPressEventArgs e)
        {
            // Catch enter.
            if (e.KeyChar == '\r')
            {
                this.UpdateValue();
                // Marked handled after committing so the carriage return is not passed on to the
                // text box.
                e.Handled = true;
                return;
            }

            // Escape (character 27) rewrites Text from Value, dropping anything typed since the
            // last commit.
            if (e.KeyChar == 27)
            {
                this.UpdateText();
                e.Handled = true;
                return;
            }

            // Every other key passes unfiltered; unlike the numeric editors, no characters are
            // restricted.
            e.Handled = false;
        }

        // Update the value property from the text.
        protected override void UpdateValue()
        {
            // Any text is stored as typed, including an empty string; there is no length check as
            // in EditInteger.
            this.Value.AsString = this.Text;
            // Called explicitly so Text and the selection are refreshed even if storing the string
            // changed nothing.
            this.UpdateText();
        }

        // Update the text from the value property.
        protected override void UpdateText()
        {
            this.Text = this.Value.AsString;

            // Selects the whole string after every rewrite.
            this.SelectAll();
        }
    }
}
