using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Globalization;
using System.Text;
using Solvonex.Types;
using Solvonex.Classes;
using Solvonex.Delegates;
using Solvonex.Design;

namespace Solvonex.Instrumentation.Standard
{
    /// <summary>
    /// Edit box for a double. Typed text is committed to Value on Enter and reverted on Escape.
    /// </summary>
    [ToolboxBitmap(typeof(ToolboxBitmaps.Access), "EditDouble.bmp")]
    [DefaultEvent("ValueChanged")]
    [LicenseProvider(typeof(SolvonexLicenseProviderStd))]
    [Description("Edit Double")]
    [Designer(typeof(EditDoubleDesigner))]
    [DesignerCategory("code")]
    [DefaultProperty("Name")]
    [ToolboxItem(true)]
    public class EditDouble : EditBase 
    {
        private License m_License;
        private ValueDouble m_Value;
        private TextFormatDoubleAll m_TextFormatting;

        public EditDouble()
        {
            this.m_License = LicenseManager.Validate(typeof(EditDouble), this);
            this.DoCreate();
        }

        ~EditDouble()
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
            return new EditDoubleEditorPlugIn();
        }

        protected override string GetPlugInTitle()
        {
            return "Edit Double";
        }

        protected override void CreateObjects()
        {
            this.m_Value = new ValueDouble();
            this.AddSubClass(this.Value);
            this.Value.Changed += new ValueDoubleEventHandler(this.OnValueChanged);
            this.Value.Changing += new ValueDoubleEventHandler(this.OnValueBeforeChange);
            this.m_TextFormatting = new TextFormatDoubleAll();
            this.AddSubClass(this.TextFormatting);
        }

        protected override void SetDefaults()
        {
            base.SetDefaults();

            this.TextFormatting.DateTimeFormat = "hh:mm:ss";
            this.TextFormatting.Style = TextFormatDoubleStyle.Fixed;
            this.TextFormatting.Precision = 3;
            this.TextFormatting.PrecisionStyle = PrecisionStyle.Places;
            this.TextFormatting.UnitsText = "";
        }

        protected override Size DefaultSize
        {
            get
            {
                return new Size(100, 20);
            }
        }

        /// <summary>
        /// Any change to the value or to the formatting rewrites the text, which discards typing
        /// not yet committed.
        /// </summary>
        protected override void PropertyChangedHook(object sender, string propertyName)
        {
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
        public event ValueDoubleEventHandler ValueChanged;

        [Category("Solvonex")]
        public event ValueDoubleEventHandler ValueBeforeChange;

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
        public ValueDouble Value
        {
            get { return this.m_Value; }
            set
            {
                // Only the number is copied. The held ValueDouble and its handlers stay in place.
                this.m_Value.AsDouble = value.AsDouble;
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
        public TextFormatDoubleAll TextFormatting
        {
            get { return this.m_TextFormatting; }
        }


        private void OnValueChanged(object sender, ValueDoubleEventArgs e)
        {
            if (ValueChanged != null)
            {
                ValueChanged(this, e);
            }
        }

        private void OnValueBeforeChange(object sender, ValueDoubleEventArgs e)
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
            // Handled is set to !allow at the end, so every character not allowed here is
            // swallowed, including control characters other than backspace and tab. This filter
            // covers only typed keys, which is why UpdateValue filters the text again.
            bool allow = false;

            // Always allow backspace and tab.
            if ((e.KeyChar == 8) || (e.KeyChar == 9))
                allow = true;

            // Hook for the enter key.
            if (e.KeyChar == 13)
            {
                // Force an update to the value.
                this.UpdateValue();
                // Marking Enter as handled stops the text box from also processing the character.
                e.Handled = true;
                return;
            }

            // On an escape force a text update.
            if (e.KeyChar == 27)
            {
                // The text is rebuilt from the stored value, so edits not yet committed are
                // dropped.
                this.UpdateText();
                e.Handled = true;
                return;
            }

            // Only allow the digits and any special characters.
            if ((e.KeyChar >= '0') && (e.KeyChar <= '9'))
                allow = true;

            // The culture's decimal separator, which the shown text uses, is always allowed.
            if (e.KeyChar == CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator[0])
                allow = true;

            // Negative symbol also allowed.
            if (e.KeyChar == '-')
                allow = true;

            e.Handled = !allow;
        }

        // Update the value property from the text.
        protected override void UpdateValue()
        {
            // Only digits, the culture's decimal separator and '-' are kept, so units text is
            // stripped before parsing. For example, "12.500 V" becomes "12.500".
            StringBuilder tmp = new StringBuilder();
            bool allow;
            double parsed;

            // Go through all of the characters we are allowed.
            // and update the value property.
            for (int i = 0; i < this.Text.Length; i++)
            {
                // Characters allowed.
                allow = false;
                if ((this.Text[i] >= '0') && (this.Text[i] <= '9'))
                    allow = true;
                if (this.Text[i] == CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator[0])
                    allow = true;
                if (this.Text[i] == '-')
                    allow = true;
                if (allow)
                {
                    tmp.Append(this.Text[i]);
                }
            }

            // Don't convert an empty string. Text that is no number, such as a lone "-", keeps
            // the value.
            if (tmp.Length > 0 && double.TryParse(tmp.ToString(), NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out parsed))
            {
                this.Value.AsDouble = parsed;
            }

            // The text is always rewritten so the box shows the formatted value, not the raw
            // input.
            this.UpdateText();
        }

        // Update the text from the value property.
        protected override void UpdateText()
        {
            // Get the double text "Chars".
            this.Text = this.TextFormatting.GetText(this.Value.AsDouble);

            // Determine the start and length.
            this.SelectionStart = 0;

            // Force to end if no units.
            if (this.TextFormatting.UnitsText == null)
                this.SelectionLength = this.Text.Length;
            else
                this.SelectionLength = (this.Text.Length - this.TextFormatting.UnitsText.Length);
        }
    }
}
