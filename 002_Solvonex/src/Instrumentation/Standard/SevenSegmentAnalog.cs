/*
 * Shows a double on a row of seven-segment digits, with an optional sign slot and a fixed number
 * of decimal places. The number is held in a ValueDouble sub-object made in CreateObjects, and its
 * Changing and Changed events are raised again as ValueBeforeChange and ValueChanged with the
 * control as sender. The property setters check and store each value, and PropertyChangedHook
 * calls DoAutoSize for the properties that change the layout. CalculateAutoSize and DoPaint both
 * count DigitCount slots plus one when ShowSign is set. DoPaint formats and pads the text, draws
 * the sign and the digits from left to right, then steps back to put the decimal point in a gap.
 */
using System;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using Solvonex;
using Solvonex.Classes;
using Solvonex.Delegates;
using Solvonex.Design;

namespace Solvonex.Instrumentation.Standard
{
    [ToolboxBitmap(typeof(ToolboxBitmaps.Access), "SevenSegmentAnalog.bmp")]
    [DefaultProperty("Name")]
    [DefaultEvent("ValueChanged")]
    [Description("SevenSegmentAnalog")]
    [LicenseProvider(typeof(SolvonexLicenseProviderStd))]
    [Designer(typeof(Solvonex.Design.SevenSegmentIntegerDesigner))]
    [System.ComponentModel.DesignerCategory("code")]
    public class SevenSegmentAnalog : SevenSegmentBase
    {

        #region Constructors

        //Constructor
        public SevenSegmentAnalog()
        {
            // LicenseManager.Validate throws a LicenseException when no valid license is granted,
            // so it runs before DoCreate and an unlicensed control is never built.
            m_License = LicenseManager.Validate(typeof(SevenSegmentAnalog), this);

            DoCreate();
        }

        //Destructor
        ~SevenSegmentAnalog()
        {
            Dispose(false);
        }

        #endregion Constructors

        #region Fields

        private License m_License;

        /// <summary>
        /// Only one instance is used for the control's whole life, because the Value setter copies
        /// into it instead of replacing it, so the handlers attached in CreateObjects stay
        /// attached.
        /// </summary>
        private ValueDouble m_Value;
        private Types.LeadingStyle m_DigitLeadingStyle;
        private int m_DigitCount;
        private bool m_ShowSign;
        private int m_Precision;

        #endregion Fields

        #region Methods

        protected override void Dispose(bool disposing)
        {
            // The field is set to null after disposal, so a second pass through Dispose skips the
            // license.
            if (m_License != null)
            {
                m_License.Dispose();
                m_License = null;
            }

            base.Dispose(disposing);
        }

        #endregion Methods

        #region Design Methods

        protected override Solvonex.Design.PlugInStandard GetPlugIn()
        {
            return new Solvonex.Design.SevenSegmentAnalogEditorPlugIn();
        }
        protected override string GetPlugInTitle()
        {
            return "Seven Segment Analog";
        }
        #endregion

        #region Creational Methods

        /// <summary>
        /// The base objects are made first, and then Value is registered with AddSubClass and its
        /// two events are wired to the forwarding handlers further down.
        /// </summary>
        protected override void CreateObjects()
        {
            base.CreateObjects();
            m_Value = new ValueDouble();
            AddSubClass(Value);
            Value.Changing += new ValueDoubleEventHandler(OnValueBeforeChange);
            Value.Changed += new ValueDoubleEventHandler(OnValueChanged);
        }

        /// <summary>
        /// The defaults go through the public setters, so they pass the same range checks and
        /// PropertyUpdateDefault calls as a user assignment.
        /// </summary>
        protected override void SetDefaults()
        {
            base.SetDefaults();
            DigitCount = 5;
            DigitLeadingStyle = Types.LeadingStyle.Space;
            ShowSign = true;
            Precision = 1;
            this.Outline.Thickness = 3;
            this.Outline.Color = Color.Black;
            this.Segment.ColorOffAuto = true;
            this.Segment.ColorOn = Color.Lime;
            // The off colour is worked out from the same Lime given to ColorOn, not set on its
            // own.
            this.Segment.ColorOff = PaintArgs.ToOffColor(Color.Lime);
            this.Segment.Size = 1;
            this.Segment.Separation = 1;
            this.Segment.ShowOffSegments = true;
        }
        protected override Size DefaultSize
        {
            get { return new System.Drawing.Size(108, 31); }
        }

        /// <summary>
        /// Uses the width of a blank character as the width of every slot. Example: blank width 10,
        /// DigitSpacing 2, DigitCount 5 with ShowSign gives 6 slots and (10 + 2 + 1) * 6 - 2 = 76
        /// wide. Precision is not used, because the decimal point sits in a gap between digits.
        /// </summary>
        protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
        {
            int total_digits;
            Size size;
            if (ShowSign)
                total_digits = DigitCount + 1;
            else
                total_digits = DigitCount;
            size = ((ISegment7)Segment).GetRequiredSize(Types.Segment7Character.Blank);
            return new Size((size.Width + DigitSpacing + 1) * total_digits - DigitSpacing, size.Height + 1);
        }

        /// <summary>
        /// Only DigitCount, DigitSpacing, ShowSign and the Segment's Size feed CalculateAutoSize,
        /// so only these names cause DoAutoSize. Every call still goes on to the base hook.
        /// </summary>
        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            if (sender == this) 
            {
                if (propertyName == "DigitCount")
                    DoAutoSize();
            } 
            if (sender == this &&  propertyName == "DigitSpacing")
            {
                DoAutoSize();
            }
            if (sender == Segment && propertyName == "Size")
            {
                DoAutoSize();
            }
            if (sender == this && propertyName == "ShowSign")
            {
                DoAutoSize();
            }
            base.PropertyChangedHook(sender, propertyName);
        }
        #endregion Creational Methods

        #region Delegates and Events

        private ValueDoubleEventHandler m_value_changed;
        [Category("Solvonex")]
        public event ValueDoubleEventHandler ValueChanged
        {
            // The add and remove accessors lock on the instance, so subscribers on different
            // threads do not lose each other's delegates.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.m_value_changed += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.m_value_changed -= value;
            }
        }

        private ValueDoubleEventHandler m_value_before_change;
        [Category("Solvonex")]
        public event ValueDoubleEventHandler ValueBeforeChange
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.m_value_before_change += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.m_value_before_change -= value;
            }
        }
        #endregion Delegates/Events

        #region Properties

        private bool ShouldSerializeValue() { return ((ISubClassBase)Value).ShouldSerialize(); }
        private void ResetValue() { ((ISubClassBase)Value).ResetToDefault(); }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Description("")]
        [Category("Solvonex")]
        public ValueDouble Value
        {
            get { return m_Value; }
            // Only AsDouble is copied across, so the existing object and its event wiring stay the
            // same.
            set { m_Value.AsDouble = value.AsDouble; }
        }
        private bool ShouldSerializeDigitLeadingStyle() { return PropertyShouldSerialize("DigitLeadingStyle"); }
        private void ResetDigitLeadingStyle() { PropertyReset("DigitLeadingStyle"); }
        [RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)]
        [Description("Specifies the style of the leading digit character. The leading character can be a space or zero.")]
        [Category("Solvonex")]
        public Solvonex.Types.LeadingStyle DigitLeadingStyle
        {
            get { return m_DigitLeadingStyle; }
            set
            {
                // PropertyUpdateDefault gets the value even when it equals the current one.
                // DoPropertyChange is raised only on a real change.
                PropertyUpdateDefault("DigitLeadingStyle", value);
                if (DigitLeadingStyle != value)
                {
                    m_DigitLeadingStyle = value;
                    DoPropertyChange(this, "DigitLeadingStyle");
                }
            }
        }
        private bool ShouldSerializeDigitCount() { return PropertyShouldSerialize("DigitCount"); }
        private void ResetDigitCount() { PropertyReset("DigitCount"); }
        [Description("Specifies the number of digits to display.")]
        [Category("Solvonex")]
        [RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)]
        public int DigitCount
        {
            get { return m_DigitCount; }
            set
            {
                PropertyUpdateDefault("DigitCount", value);
                // A value below 1 calls ThrowStreamingSafeException unless Loading is set. After
                // that it is raised to 1, so a bad value during loading still leaves a usable slot
                // count.
                if (value < 1 && !Loading) ThrowStreamingSafeException("DigitCount value must be 1 or greater.");
                if (value < 1) value = 1;
                if (DigitCount != value)
                {
                    m_DigitCount = value; 
                    DoPropertyChange(this, "DigitCount");
                }
            }
        }
        private bool ShouldSerializeShowSign() { return PropertyShouldSerialize("ShowSign"); }
        private void ResetShowSign() { PropertyReset("ShowSign"); }
        [RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)]
        [Description("Specifies if the value's positive or negative sign will be shown.")]
        [Category("Solvonex")]
        public bool ShowSign
        {
            get { return m_ShowSign; }
            set
            {
                PropertyUpdateDefault("ShowSign", value);
                if (ShowSign != value)
                {
                    m_ShowSign = value;
                    DoPropertyChange(this, "ShowSign");
                }
            }
        }
        private bool ShouldSerializePrecision() { return PropertyShouldSerialize("Precision"); }
        private void ResetPrecision() { PropertyReset("Precision"); }
        [RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)]
        [Description("")]
        [Category("Solvonex")]
        public int Precision
        {
            get { return m_Precision; }
            set
            {
                PropertyUpdateDefault("Precision", value);
                // Negative values get the same treatment as DigitCount and are raised to 0, which
                // means no decimal point.
                if (value < 0 && !Loading) ThrowStreamingSafeException("Precsion value must be positive.");
                if (value < 0) value = 0;
                if (Precision != value)
                {
                    m_Precision = value;
                    DoPropertyChange(this, "Precision");
                }
            }
        }
        #endregion Properties

        #region Code
        /// <summary>
        /// Raises the event again with this control as sender instead of the ValueDouble, and
        /// passes on the same event args.
        /// </summary>
        private void OnValueChanged(object sender, ValueDoubleEventArgs e)
        {
            if (m_value_changed != null) m_value_changed(this, e);
        }

        private void OnValueBeforeChange(object sender, ValueDoubleEventArgs e)
        {
            if (m_value_before_change != null) m_value_before_change(this, e);
        }
        #endregion

        #region Painting Code

        //Paint a 7 segment display
        protected override void DoPaint(PaintArgs p)
        {
            string value;
            int digit_width;
            int start_pos;
            int total_digits;
            bool overflow;

            // Anti-aliasing is turned on before the outline is drawn, so it applies to the outline
            // and to every segment drawn after it.
            p.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            ((IOutline)Outline).Draw(p);

            //the sign takes up one digit position
            if (ShowSign)
                total_digits = DigitCount + 1;
            else
                total_digits = DigitCount;

            //Each digit is next to each other so we need to calc. the sharable digit width
            digit_width = ((int)p.Width - this.DigitSpacing * (total_digits - 1)) / total_digits;

            //center the digits in the control
            start_pos = ((int)p.Width - total_digits * (digit_width + this.DigitSpacing) + this.DigitSpacing) / 2;

            //get the value without the decimal point
            value = string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:f" + Convert.ToString(m_Precision, System.Globalization.CultureInfo.InvariantCulture) + "}", Math.Abs(this.Value.AsDouble));
            // The invariant culture makes the separator a '.', so this Replace removes it. Because
            // of Math.Abs the text has no '-'. Example: -123.45 with Precision 1 becomes "123.5"
            // and then "1235".
            value = value.Replace(".", "");

            //pad the string with the leading character
            while (value.Length < DigitCount)
            {
                // Pads on the left up to DigitCount, so "1235" becomes " 1235" with Space or
                // "01235" with zeros. Text that is already longer stays as it is and shows up as
                // overflow.
                if (this.DigitLeadingStyle == Types.LeadingStyle.Space)
                    value = ' ' + value;
                else
                    value = '0' + value;
            }

            //the value does not fit into the digits
            overflow = value.Length > DigitCount;

            //Set the color
            p.Color = this.Segment.ColorOn;
            // Each slot is digit_width wide. Example: width 108, DigitSpacing 2, six slots gives
            // (108 - 10) / 6 = 16, and start_pos = (108 - 6 * 18 + 2) / 2 = 1, so the slots begin
            // at 1, 19, 37, 55, 73 and 91.
            p.Width = digit_width;
            p.Left = start_pos;

            #region Draw Leading Sign

            if (this.ShowSign)
            {
                // The sign comes from the raw value, and zero shows '+'.
                if (this.Value.AsDouble < 0)
                    ((ISegment7)Segment).Draw(p, this.Segment.ConvertChar('-'));
                else
                    ((ISegment7)Segment).Draw(p, this.Segment.ConvertChar('+'));

                //shift
                p.OffsetX(digit_width + this.DigitSpacing);
            }

            #endregion

            #region Draw the Value

            //draw the 7 seg for each digit
            for (int s = 0; s < DigitCount; s++)
            {
                // On overflow, every digit slot shows '<' for a negative value or '>' otherwise,
                // and the value text is not indexed.
                if (overflow)
                {
                    if (this.Value.AsDouble < 0)
                        ((ISegment7)Segment).Draw(p, this.Segment.ConvertChar('<'));
                    else
                        ((ISegment7)Segment).Draw(p, this.Segment.ConvertChar('>'));
                }
                else
                    ((ISegment7)Segment).Draw(p, this.Segment.ConvertChar(value[s]));

                //shift
                p.OffsetX(digit_width + this.DigitSpacing);
            }

            //place the decimal point between the digits
            if (this.Precision > 0 && !overflow)
            {
                // After the loop, p sits one slot past the last digit.
                Size point_size = ((ISegment7)Segment).GetRequiredSize(this.Segment.ConvertChar('.'));
                // The point is drawn one pixel narrower than its required width.
                p.Width = point_size.Width - 1;
                // Stepping back Precision slots lands on the left edge of the first decimal digit.
                // In the layout example with Precision 1, this goes from 109 back to 91.
                p.OffsetX(-(digit_width + this.DigitSpacing) * this.Precision);
                // This step moves left by half the point's width plus half the spacing, to centre
                // it on the gap. With a point 4 wide, it goes back 3 to 88, so the point covers 88
                // to 92 around the gap from 89 to 91.
                p.OffsetX(-(int)(p.Width / 2d + this.DigitSpacing / 2d));
                ((ISegment7)Segment).Draw(p, this.Segment.ConvertChar('.'));
            }

            #endregion
        }

        #endregion
    }
}
