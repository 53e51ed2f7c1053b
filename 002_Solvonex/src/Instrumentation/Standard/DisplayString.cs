/*
 * Shows a string in a painted control that takes no typing. A ValueString holds the text and a
 * TextLayoutFull decides where it is placed; CreateObjects makes both and registers them with
 * AddSubClass. SetDefaults writes through Value and TextLayout, so it depends on CreateObjects
 * having already filled those fields. Painting hands the current string, font and fore color to
 * the layout. A change of Font re-runs auto-sizing, whose height comes from measuring one
 * character.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Solvonex.Classes;
using Solvonex.Delegates;
using Solvonex.Design;


namespace Solvonex.Instrumentation.Standard
{
    [ToolboxBitmap(typeof(ToolboxBitmaps.Access), "DisplayString.bmp")]
    [Designer(typeof(DisplayStringDesigner))]
    [DesignerCategory("code")]
    [DefaultProperty("Name")]
    [DefaultEventAttribute("ValueChanged")]
    [LicenseProvider(typeof(SolvonexLicenseProviderStd))]
    [Description("Display String")]
    public class DisplayString : ControlBase 
    {
        /// <summary>
        /// License granted in the constructor; Dispose releases it and sets the field to null so
        /// later Dispose calls skip it.
        /// </summary>
        private License m_License;
        private ValueString m_Value;
        private TextLayoutFull m_TextLayout;

        public DisplayString()
        {
            // LicenseManager.Validate throws a LicenseException when no license is granted, so in
            // that case DoCreate never runs and no control is built.
            this.m_License = LicenseManager.Validate(typeof(DisplayString), this);
            this.DoCreate();
        }

        ~DisplayString()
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
            return new DisplayStringEditorPlugIn();
        }

        protected override string GetPlugInTitle()
        {
            return "Display String";
        }

        protected override void CreateObjects()
        {
            m_Value = new ValueString();
            AddSubClass(m_Value);
            // The value object's events are re-raised by the control, so subscribers see the
            // control rather than the inner ValueString as sender.
            m_Value.Changed += new ValueStringEventHandler(OnValueChanged);
            m_Value.Changing += new ValueStringEventHandler(OnValueBeforeChange);

            m_TextLayout = new TextLayoutFull();
            AddSubClass(m_TextLayout);
        }

        protected override void SetDefaults()
        {
            // Base defaults come first so that the assignments below win over whatever the base
            // class sets.
            base.SetDefaults();

            this.BackColor = Color.Black;
            this.ForeColor = Color.Aqua;
            this.Border.Style = Solvonex.Types.BorderStyleControl.Sunken;
            this.Border.ThicknessDesired = 2;

            this.TextLayout.AlignmentHorizontal.Margin = 0.5;
            this.TextLayout.AlignmentHorizontal.Style = StringAlignment.Center;

            this.TextLayout.AlignmentVertical.Margin = 0.5;
            this.TextLayout.AlignmentVertical.Style = StringAlignment.Center;

            this.TextLayout.NoWrap = false;
            this.TextLayout.NoClip = false;
            this.TextLayout.Trimming = StringTrimming.None;
            this.TextLayout.LineLimit = false;
            this.TextLayout.MeasureTrailingSpaces = false;

            this.Value.AsString = "Text";
        }

        protected override Size DefaultSize
        {
            get
            {
                return new Size(100, 20);
            }
        }

        protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
        {
            Graphics graphics = this.CreateGraphics();

            // Measures a single 'A' with GenericTypographic at unlimited width; only the height of
            // the result is used.
            SizeF sz = graphics.MeasureString("A", this.Font, 0, StringFormat.GenericTypographic);

            graphics.Dispose();

            // Width 0 and the height of one text line plus 4; innerWidth and innerHeight are
            // ignored. Example: a measured height of 13.6 truncates to 13 and gives 17.
            return new Size(0, (int)sz.Height + 4);
        }

        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            // Only a Font change on the control itself re-sizes; changes reported by the value or
            // layout objects go straight to the base hook.
            if (sender == this)
            {
                if (propertyName == "Font")
                {
                    this.DoAutoSize();
                }
            }

            base.PropertyChangedHook(sender, propertyName);
        }

        [Category("Solvonex")]
        public event ValueStringEventHandler ValueChanged;

        [Category("Solvonex")]
        public event ValueStringEventHandler ValueBeforeChange;

        /// <summary>
        /// ShouldSerializeValue and ResetValue follow the designer's ShouldSerialize/Reset naming
        /// pattern, which decides whether Value is persisted and whether Reset is offered.
        /// </summary>
        private bool ShouldSerializeValue()
        {
            return this.Value.ShouldSerialize();
        }

        private void ResetValue()
        {
            this.Value.ResetToDefault();
        }

        [Category("Solvonex")]
        [Description("The value contained in the control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ValueString Value
        {
            get { return this.m_Value; }
            set
            {
                // Copies the string into the existing ValueString instead of replacing the object,
                // so the subscriptions made in CreateObjects stay attached; a null argument throws
                // NullReferenceException.
                this.m_Value.AsString = value.AsString;
            }
        }

        private bool ShouldSerializeTextLayout()
        {
            return this.TextLayout.ShouldSerialize();
        }

        private void ResetTextLayout()
        {
            this.TextLayout.ResetToDefault();
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Contains the Text Alignment properties")]
        [Category("Solvonex")]
        public TextLayoutFull TextLayout
        {
            get { return this.m_TextLayout; }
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

        protected override void DoPaint(PaintArgs p)
        {
            // Draws the value's current string using the layout's alignment settings, a ForeColor
            // brush from PaintArgs and the rectangle PaintArgs supplies.
            this.TextLayout.Draw(p.Graphics, this.Font, p.Brush(this.ForeColor), this.Value.AsString, p.DrawRectangle);
        }
    }
}
