/*
 * Edits a long integer as text in a chosen base. A ValueLong holds the number and a
 * TextFormatInteger turns it into text and back; both are registered with AddSubClass. Keystrokes
 * are filtered by the formatter's current Style, Enter commits the text through UpdateValue and
 * Escape discards the edit through UpdateText. Any change reported by the value or the formatter
 * rewrites the text, so the box ends up showing the formatted value with all of it selected. Value
 * events are re-raised as ValueChanged and ValueBeforeChange with the control as sender.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using System.Diagnostics;

using Solvonex.Types;
using Solvonex.Classes;
using Solvonex.Delegates;
using Solvonex.Design;

namespace Solvonex.Instrumentation.Standard
{
    [ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "EditInteger.bmp")]
    [DesignerCategory("code")]
    [DefaultProperty("Name")]
    [ToolboxItemAttribute(true)]
    [Description("Edit Integer")]
    [DefaultEvent("ValueChanged")]
    [LicenseProvider(typeof(SolvonexLicenseProviderStd))]
    [Designer(typeof(EditIntegerDesigner))]
    public class EditInteger : EditBase
    {
        /// <summary>
        /// License from the constructor; Dispose releases it and clears the field so repeated calls
        /// skip it.
        /// </summary>
        private License m_License;
        private ValueLong m_Value;
        private TextFormatInteger m_TextFormatting;

        public EditInteger()
        {
            // Throws LicenseException when no license is granted, so DoCreate then never runs.
            this.m_License = LicenseManager.Validate(typeof(EditInteger), this);
            this.DoCreate();
        }

        ~EditInteger()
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
            return new EditIntegerEditorPlugIn();
        }

        protected override string GetPlugInTitle()
        {
            return "Edit Integer";
        }

        protected override void CreateObjects()
        {
            this.m_Value = new ValueLong();
            this.AddSubClass(this.Value);
            this.Value.Changed += new ValueLongEventHandler(this.OnValueChanged);
            this.Value.Changing += new ValueLongEventHandler(this.OnValueBeforeChange);
            this.m_TextFormatting = new TextFormatInteger();
            this.AddSubClass(this.TextFormatting);
        }

        protected override void SetDefaults()
        {
            base.SetDefaults();

            // Starts in base-10; the key filter reads Style on every keystroke, so this also sets
            // which keys are accepted at first.
            this.TextFormatting.Style = TextFormatIntegerStyle.Decimal;
            this.TextFormatting.FixedLength = 0;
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
            // Both sub-objects trigger UpdateText. Switching Style, for example from Decimal to
            // Hex, at once re-renders the stored number in the new base and replaces any text
            // typed but not yet committed.
            if (sender == this.Value)
            {
                this.UpdateText();
            }

            if (sender == this.TextFormatting)
            {
                this.UpdateText();
            }

            base.PropertyChangedHook(sender, propertyName);
        }

        [Category("Solvonex")]
        public event ValueLongEventHandler ValueChanged;

        [Category("Solvonex")]
        public event ValueLongEventHandler ValueBeforeChange;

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
        public ValueLong Value
        {
            get { return this.m_Value; }
            set
            {
                // Copies the number into the existing ValueLong, keeping the event subscriptions
                // made in CreateObjects; a null argument throws NullReferenceException.
                this.m_Value.AsLong = value.AsLong;
            }
        }

        private bool ShouldSerializeTextFormatting()
        {
            return this.TextFormatting.ShouldSerialize();
        }

        private void ResetTextFormatting()
        {
            this.TextFormatting.ResetToDefault();
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Text Format properties")]
        [Category("Solvonex")]
        public TextFormatInteger TextFormatting
        {
            get { return this.m_TextFormatting; }
        }


        private void OnValueChanged(object sender, ValueLongEventArgs e)
        {
            if (ValueChanged != null)
            {
                ValueChanged(this, e);
            }
        }

        private void OnValueBeforeChange(object sender, ValueLongEventArgs e)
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
            // Stays false unless a case accepts the key; the last line turns it into Handled,
            // where true drops the character.
            bool allow = false;

            switch (e.KeyChar)
            {
                // Backspace and tab pass through to the text box in every style.
                case '\b':
                    allow = true; // Always allow backspace.
                    break;
                case '\t':
                    allow = true; // Always allow tab.
                    break;
                // Enter and Escape leave allow false, so after their update has run the key itself
                // is swallowed.
                case '\r': // Update the value on enter.
                    this.UpdateValue();
                    e.Handled = true;
                    break;
                case (char)27: // Restore the text on ESC.
                    this.UpdateText();
                    e.Handled = true;
                    break;
                // Checks single characters only, not where they land, so Decimal accepts '-' at
                // any position. Example: in Octal '8' leaves allow false and is dropped, in Binary
                // only '0' and '1' pass, and a Style other than these four accepts no printable
                // key.
                default:
                    // Decimal state.
                    if (this.TextFormatting.Style == TextFormatIntegerStyle.Decimal)
                    {
                        // Check for digits.
                        if ((e.KeyChar >= '0') && (e.KeyChar <= '9'))
                            allow = true;

                        // Allow Negative sign.
                        if ((e.KeyChar == '-'))
                            allow = true;
                    }
                    else if (this.TextFormatting.Style == TextFormatIntegerStyle.Octal)
                    {
                        // Check for digits.
                        if ((e.KeyChar >= '0') && (e.KeyChar <= '7'))
                            allow = true;
                    }
                    else if (this.TextFormatting.Style == TextFormatIntegerStyle.Binary)
                    {
                        // Allow 0 and 1.
                        if ((e.KeyChar >= '0') && (e.KeyChar <= '1'))
                            allow = true;
                    }
                    else if (this.TextFormatting.Style == TextFormatIntegerStyle.Hex)
                    {
                        // Hex can only have valid hex digits 0-9 , a-F.
                        if ((e.KeyChar >= '0') && (e.KeyChar <= '9'))
                            allow = true;

                        // Hex letters are accepted in either case.
                        if ((e.KeyChar >= 'a') && (e.KeyChar <= 'f'))
                            allow = true;

                        if ((e.KeyChar >= 'A') && (e.KeyChar <= 'F'))
                            allow = true;
                    }
                    break;
            }

            e.Handled = !allow;
        }

        // Update the value property from the text.
        protected override void UpdateValue()
        {
            // Empty text leaves the value alone; UpdateText still runs, so clearing the box and
            // pressing Enter brings back the previous number.
            if (this.Text.Length > 0)
            {
                this.Value.AsLong = this.TextFormatting.GetValue(this.Text);
            }

            this.UpdateText();
        }

        // Update the text from the value property.
        protected override void UpdateText()
        {
            // Re-renders from the stored value, so any typed text that did not become the value is
            // replaced; SelectAll then marks the whole number.
            this.Text = this.TextFormatting.GetText(this.Value.AsLong);

            // Select all of the text.
            this.SelectAll();
        }
    }
}
