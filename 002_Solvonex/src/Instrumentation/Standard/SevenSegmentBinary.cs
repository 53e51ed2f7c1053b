/*
 * Shows a long value as binary digits on DigitCount seven-segment slots, with no sign slot. The
 * number is held in a ValueLong sub-object made in CreateObjects, and its Changing and Changed
 * events are raised again as ValueBeforeChange and ValueChanged with the control as sender. The
 * setters check and store DigitLeadingStyle and DigitCount, and PropertyChangedHook calls
 * DoAutoSize when DigitCount, DigitSpacing or the Segment's Size changes. DoPaint checks whether
 * the magnitude fits, splits the width into equal centred slots, and draws either the text from
 * TextFormatInteger or a run of overflow markers.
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
    [DescriptionAttribute("SevenSegmentBinary")]
    [DefaultEventAttribute("ValueChanged")]
    [LicenseProvider(typeof(SolvonexLicenseProviderStd))]
    [ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "SevenSegmentBinary.bmp")]
    [DefaultPropertyAttribute("Name")]
    [DesignerAttribute(typeof(Solvonex.Design.SevenSegmentIntegerDesigner))]
    [System.ComponentModel.DesignerCategory("code")]
    public class SevenSegmentBinary : SevenSegmentBase
    {

        #region Constructors

        public SevenSegmentBinary()
        {
            // LicenseManager.Validate throws a LicenseException when no license is granted, so it
            // comes before DoCreate builds the control.
            m_License = LicenseManager.Validate(typeof(SevenSegmentBinary), this);

            DoCreate();
        }

        ~SevenSegmentBinary()
        {
            Dispose(false);
        }

        #endregion Constructors

        #region Fields

        private License m_License;

        /// <summary>
        /// There is one instance for the control's whole life. The Value setter copies AsLong into
        /// it, so the handlers attached in CreateObjects are never lost.
        /// </summary>
        private ValueLong m_Value;
        private Types.LeadingStyle m_DigitLeadingStyle;
        private int m_DigitCount;

        #endregion Fields

        #region Methods

        protected override void Dispose(bool disposing)
        {
            if (m_License != null)
            {
                // After disposal the field is cleared, so running Dispose again does not touch the
                // license a second time.
                m_License.Dispose();
                m_License = null;
            }

            base.Dispose(disposing);
        }

        #endregion Methods

        #region Design Methods

        protected override Solvonex.Design.PlugInStandard GetPlugIn()
        {
            return new Solvonex.Design.SevenSegmentBinaryEditorPlugIn();
        }
        protected override string GetPlugInTitle()
        {
            return "Seven Segment Binary";
        }
        #endregion Design Methods

        #region Creational Methods

        protected override void CreateObjects()
        {
            base.CreateObjects();
            // Value is created after the base objects and registered with AddSubClass before its
            // events are wired.
            m_Value = new ValueLong();
            AddSubClass(Value);
            Value.Changing += new ValueLongEventHandler(OnValueBeforeChange);
            Value.Changed += new ValueLongEventHandler(OnValueChanged);
        }

        protected override void SetDefaults()
        {
            base.SetDefaults();
            // The defaults use the public setters, so the same checks and PropertyUpdateDefault
            // calls apply.
            DigitCount = 6;
            DigitLeadingStyle = Types.LeadingStyle.Space;
            this.Outline.Thickness = 3;
            this.Outline.Color = Color.Black;
        }
        protected override Size DefaultSize
        {
            get { return new System.Drawing.Size(108, 31); }
        }

        /// <summary>
        /// Same slot formula as the analog display, but without a sign slot. Example: blank width
        /// 10, DigitSpacing 2, DigitCount 6 gives (10 + 2 + 1) * 6 - 2 = 76 wide and the blank's
        /// height plus 1 high.
        /// </summary>
        protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
        {
            int w;
            int unitWidth;
            Size s;
            s = ((ISegment7)Segment).GetRequiredSize(Types.Segment7Character.Blank);
            unitWidth = s.Width + DigitSpacing;
            w = (unitWidth + 1) * DigitCount - DigitSpacing;
            return new Size(w, s.Height + 1);
        }

        /// <summary>
        /// These three names are the only inputs to CalculateAutoSize, so only they resize the
        /// control. All names go on to the base hook.
        /// </summary>
        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            if (sender == this && 
                propertyName == "DigitCount")
            {
                DoAutoSize();
            }
            if (sender == this && 
                propertyName == "DigitSpacing")
            {
                DoAutoSize();
            }
            if (sender == Segment && 
                propertyName == "Size")
            {
                DoAutoSize();
            }
            base.PropertyChangedHook(sender, propertyName);
        }
        #endregion Creational Methods

        #region Delegates and Events

        private ValueLongEventHandler m_value_changed;
        [Category("Solvonex")]
        public event ValueLongEventHandler ValueChanged
        {
            // The accessors lock on the instance, so adding and removing handlers from several
            // threads keeps the delegate list whole.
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

        private ValueLongEventHandler m_value_before_change;
        [Category("Solvonex")]
        public event ValueLongEventHandler ValueBeforeChange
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
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("Solvonex")]
        [Description("")]
        public ValueLong Value
        {
            get { return m_Value; }
            // Only the number is copied, and the target object and its subscriptions stay the
            // same.
            set { m_Value.AsLong = value.AsLong; }
        }
        private bool ShouldSerializeDigitLeadingStyle() { return PropertyShouldSerialize("DigitLeadingStyle"); }
        private void ResetDigitLeadingStyle() { PropertyReset("DigitLeadingStyle"); }
        [Category("Solvonex")]
        [Description("")]
        [RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)]
        public Solvonex.Types.LeadingStyle DigitLeadingStyle
        {
            get { return m_DigitLeadingStyle; }
            set
            {
                // PropertyUpdateDefault runs whether or not the value changes. DoPropertyChange is
                // raised only on a real change.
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
        [DescriptionAttribute("")]
        [Category("Solvonex")]
        [RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)]
        public int DigitCount
        {
            get { return m_DigitCount; }
            set
            {
                PropertyUpdateDefault("DigitCount", value);
                // A value below 1 calls ThrowStreamingSafeException when not Loading. It is then
                // raised to 1, so later divisions by DigitCount never see zero.
                if (value < 1 && !Loading) ThrowStreamingSafeException("DigitCount value must be 1 or greater.");
                if (value < 1) value = 1;
                if (DigitCount != value)
                {
                    m_DigitCount = value; 
                    DoPropertyChange(this, "DigitCount");
                }
            }
        }

        #endregion Properties

        #region Code
        /// <summary>
        /// Forwards the ValueLong event with this control as sender and the same event args.
        /// </summary>
        private void OnValueChanged(object sender, ValueLongEventArgs e)
        {
            if (m_value_changed != null) m_value_changed(this, e);
        }

        private void OnValueBeforeChange(object sender, ValueLongEventArgs e)
        {
            if (m_value_before_change != null) m_value_before_change(this, e);
        }
        #endregion

        #region Paint Code

        //paint a 7 segment display
        protected override void DoPaint(PaintArgs p)
        {
            // The outline is drawn first, then the overflow check, the slot layout, the text, and
            // last the digits from left to right.
            string value;
            int digit_width;
            int start_pos;
            bool overflow;

            //Paint Outline and inner section of control
            p.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            ((IOutline)Outline).Draw(p);

            #region Draw the Value

            //the value does not fit into the digits
            //(long.MinValue has no positive counterpart; its own binary text is that of its magnitude)
            overflow = Convert.ToString(this.Value.AsLong == long.MinValue ? long.MinValue : Math.Abs(this.Value.AsLong), 2).Length > DigitCount;

            //Each digit is next to each other so we need to calc. the sharable digit width
            digit_width = ((int)p.Width - this.DigitSpacing * (DigitCount - 1)) / DigitCount;

            //center the digits in the control
            start_pos = ((int)p.Width - DigitCount * (digit_width + this.DigitSpacing) + this.DigitSpacing) / 2;

            //value
            value = Solvonex.Classes.TextFormatInteger.ToString(Value.AsLong, Solvonex.Types.TextFormatIntegerStyle.Binary, DigitCount, DigitLeadingStyle);

            //Colour of the actual value
            p.Color = (Segment.ColorOn);
            // Example: width 108, DigitSpacing 2, DigitCount 6 gives digit_width (108 - 10) / 6 =
            // 16 and start_pos (108 - 108 + 2) / 2 = 1.
            p.Width = (digit_width);
            p.Left = (start_pos);

            //a character to assign to the 7 segment
            for (int s = 0; s < DigitCount; s++)
            {
                // Overflow is based on the magnitude's binary length. With DigitCount 6, 37 is
                // "100101" and fits, while 64 is "1000000" and fills every slot with '>'. Without
                // overflow, the loop reads value[0] to value[DigitCount - 1], so the text must
                // have at least DigitCount characters.
                if (overflow)
                {
                    // Zero and positive values that overflow show '>', and negative ones show '<'.
                    if (this.Value.AsLong >= 0)
                        ((ISegment7)Segment).Draw(p, this.Segment.ConvertChar('>'));
                    else
                        ((ISegment7)Segment).Draw(p, this.Segment.ConvertChar('<'));
                }
                else
                    ((ISegment7)Segment).Draw(p, this.Segment.ConvertChar(value[s]));

                //shift
                p.OffsetX((digit_width + this.DigitSpacing));
            }
            #endregion
        }
        #endregion
    }
}
