/*
 * Implements a licensed LED spiral gauge: a ring of segments around an inner radius, where
 * segments light up as the value passes their start on an angular scale. Sizing is circular.
 * Auto-size produces a square from InnerRadius plus segment width, and manual sizing derives
 * InnerRadius from the smaller inner dimension. InnerRadius changes and Segments width changes
 * both re-trigger auto-size. Painting works out how many segments fit along the arc at the inner
 * radius. It then maps each segment to a value slice, converts that slice to angles through the
 * scale range, and draws it lit or unlit in its color-section color.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;
using Solvonex.Classes;
using Solvonex.Design;
using Solvonex.Types;

namespace Solvonex.Instrumentation.Standard
{
    [LicenseProvider(typeof(SolvonexLicenseProviderStd))]
    [DefaultProperty("Name"), DefaultEvent("ValueChanged")]
    [DesignerCategory("code"), Designer(typeof(Solvonex.Design.LedSpiralDesigner)), ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "LedSpiral.bmp"), DescriptionAttribute("LedSpiral")]
    public class LedSpiral : ControlBase
    {
        #region Licensed component protection
        /// <summary>
        /// Obtained from LicenseManager in the constructor and released once in Dispose.
        /// </summary>
        private License m_License=null;

        protected override void Dispose(bool disposing)
        {
            if(m_License!=null)
            {
                m_License.Dispose();
                m_License=null;
            }
            base.Dispose(disposing);
        }

        #endregion

        public LedSpiral():base()
        {            
            // Validate throws when no valid license is granted, so DoCreate never runs for an
            // unlicensed instance.
            m_License=LicenseManager.Validate(typeof(Solvonex.Instrumentation.Standard.LedSpiral),this);
            DoCreate();
        }
        ~LedSpiral()
        {
            Dispose(false);
        }

        protected override PlugInStandard GetPlugIn()
        {
            return new LedSpiralEditorPlugIn();
        }

        protected override string GetPlugInTitle()
        {
            return "Led Spiral";
        }
                
        ColorSectionCollection m_ColorSections;
        ValueDouble m_Value;
        ScaleRangeAngular m_ScaleRange;
        SegmentsLedSpiral m_Segments;
        /// <summary>
        /// Inner edge radius of the ring. Segments extend Segments.Width outward from it, and the
        /// segment count is computed along this circle.
        /// </summary>
        int m_InnerRadius;

        protected override void CreateObjects()
        {
            m_ColorSections=new ColorSectionCollection(this);
            m_Value=new ValueDouble();
            AddSubClass(Value);
            m_ScaleRange=new ScaleRangeAngular();
            AddSubClass(ScaleRange);
            m_Segments=new SegmentsLedSpiral();
            AddSubClass(Segments);
            Value.Changing+=new Solvonex.Delegates.ValueDoubleEventHandler(OnValueBeforeChange);
            Value.Changed+=new Solvonex.Delegates.ValueDoubleEventHandler(OnValueChanged);
        }

        protected override void SetComponentDefaults()
        {
            ColorSections.Reset();
        }

        protected override void SetDefaults()
        {
            // The base defaults run first, so any overlapping values assigned below take
            // precedence.
            base.SetDefaults();
            // Defaults give a full 360 degree ring starting at 180 degrees, a 0 to 100 scale, and
            // 3-unit segments with 3-unit gaps.
            InnerRadius=30;
            ScaleRange.AngleMin=180;
            ScaleRange.AngleSpan=360;
            ScaleRange.Min=0;
            ScaleRange.Span=100;
            ScaleRange.Reverse=false;
            Segments.Color=System.Drawing.Color.Lime;
            Segments.Separation=3;
            Segments.ShowOffSegments=true;
            Segments.Style=SegmentsLedStyle.Square;
            Segments.Thickness=3;
            Segments.Width=15;
        }

        #region For size
        protected override System.Drawing.Size DefaultSize
        {
            get 
            {
                //Default handling
                return new System.Drawing.Size(78, 78);
            }
        }

        protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
        {
            // Diameter of the outer edge plus one unit margin on each side. With defaults,
            // 2*(30+15+1) = 92 in both directions.
            return new System.Drawing.Size(2*(InnerRadius+Segments.Width+1), 2*(InnerRadius+Segments.Width+1));
        }

        protected override void ManualSizeFixup(int innerWidth, int innerHeight)
        {
            // The smaller inner dimension limits the ring, and the formula inverts
            // CalculateAutoSize. An inner area of 78 by 100 gives 78/2-15-1 = 23.
            if(innerWidth<innerHeight)
            {
                InnerRadius=innerWidth/2-Segments.Width-1;
            }
            else
            {
                InnerRadius=innerHeight/2-Segments.Width-1;
            }
        }
        #endregion For size

        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            if(sender==this)
            {
                switch(propertyName)
                {
                    // Only InnerRadius and Segments.Width feed CalculateAutoSize, so only those
                    // two changes re-run auto-size. Thickness and Separation are read at paint
                    // time only.
                    case "InnerRadius":
                        DoAutoSize();
                        break;
                }
            }
            if(sender==Segments)
            {
                switch(propertyName)
                {
                    case "Width":
                        DoAutoSize();
                        break;
                }
            }
            base.PropertyChangedHook(sender, propertyName);
        }

        #region ControlBase Events
        [CategoryAttribute("Solvonex")]
        public event Solvonex.Delegates.ValueDoubleEventHandler ValueChanged;
        [CategoryAttribute("Solvonex")]
        public event Solvonex.Delegates.ValueDoubleEventHandler ValueBeforeChange;
        #endregion

        #region Property serialization
        //ColorSections
        private bool ShouldSerializeColorSections() {return true;}
        private void ResetColorSections() {ColorSections.Reset();}

        //Value
        private bool ShouldSerializeValue() {return ((ISubClassBase)Value).ShouldSerialize();}
        private void ResetValue() {((ISubClassBase)Value).ResetToDefault();}

        //Scalerange
        private bool ShouldSerializeScaleRange() {return ((ISubClassBase)ScaleRange).ShouldSerialize();}
        private void ResetScaleRange() {((ISubClassBase)ScaleRange).ResetToDefault();}

        //Segments
        private bool ShouldSerializeSegments() {return ((ISubClassBase)Segments).ShouldSerialize();}
        private void ResetSegments() {((ISubClassBase)Segments).ResetToDefault();}

        //InnerRadius
        private bool ShouldSerializeInnerRadius() {return PropertyShouldSerialize("InnerRadius");}
        /// <summary>
        /// InnerRadius is stored and reset through the base property store under the same name key
        /// the setter passes to PropertyUpdateDefault.
        /// </summary>
        private void ResetInnerRadius() {PropertyReset("InnerRadius");}

        #endregion

        #region Public properties
        [DescriptionAttribute(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public ColorSectionCollection ColorSections{get{return m_ColorSections;}}

        [DescriptionAttribute(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public ValueDouble Value
        {
            get{return m_Value;}
            set{m_Value.AsDouble=value.AsDouble;}
        }
        [DescriptionAttribute(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public ScaleRangeAngular ScaleRange{get{return m_ScaleRange;}}
        [DescriptionAttribute(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public SegmentsLedSpiral Segments{get{return m_Segments;}}
        [DescriptionAttribute(""), CategoryAttribute("Solvonex"), RefreshProperties(RefreshProperties.All)]
        public int InnerRadius
        {
            get{return m_InnerRadius;}
            set
            {
                // Runs before the equality check, so it happens even when the value is unchanged.
                // Only a real change stores the value, re-sizes and raises the property change.
                PropertyUpdateDefault("InnerRadius", value);
                if (InnerRadius!=value)
                {
                    m_InnerRadius=value;
                    DoAutoSize();
                    DoPropertyChange(this, "InnerRadius");
                }
            }
        }

        #endregion

        #region Event handlers
        private void OnValueChanged(object sender, Solvonex.Classes.ValueDoubleEventArgs e)
        {
            if(ValueChanged != null)
            {
                ValueChanged(this, e);
            }
        }
        private void OnValueBeforeChange(object sender, Solvonex.Classes.ValueDoubleEventArgs e)
        {
            if(ValueBeforeChange != null)
            {
                ValueBeforeChange(this, e);
            }
        }
        #endregion

        #region Paint
        /// <summary>
        /// Drawing is antialiased so the curved segment edges are smoothed.
        /// </summary>
        protected override void DoPaint(PaintArgs p)
        {
            //Quality smoothing
            p.Graphics.SmoothingMode=System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

            //Outer detection
            if (Segments.Thickness+Segments.Separation<1)
            {
                // A zero or negative segment pitch would make the count division below meaningless
                // or divide by zero, so nothing is drawn.
                return;
            }

            p.Color=Segments.Color;

            //Calculate how many segments to use
            double circumference=InnerRadius*2*Math.PI*ScaleRange.AngleSpan/360;
            // Circumference is the arc length at InnerRadius covered by AngleSpan. With defaults
            // it is 30*2*π ≈ 188.5.
            int count;
            if(ScaleRange.AngleSpan==360)
            {
                // On a full circle the last gap wraps around to the first segment, so every
                // segment owns a full pitch. With defaults, 188.5/6 gives 31 segments.
                count=(int)(circumference/(Segments.Thickness+Segments.Separation));
            }
            else
            {
                // On a partial arc the final gap is not needed, so one Separation is added back
                // before dividing. For AngleSpan 180 at radius 30, (94.2+3)/6 gives 16.
                count=(int)((circumference+Segments.Separation)/(Segments.Thickness+Segments.Separation));
            }

            //Detect if no segments
            if(count<2)
            {
                // Zero or one segment is not drawn at all.
                return;
            }

            //Calculate adjusted segments
            int adjustedCount;
            double scaleRangeSpan;
            double adjustedSpan;
            if(ScaleRange.AngleSpan==360)
            {
                // The total pitch length actually used by count segments: 31*6 = 186 for the
                // default full circle. On a partial arc the trailing gap is subtracted, as in
                // 16*6-3 = 93.
                adjustedCount=count*(Segments.Thickness+Segments.Separation);
            }
            else
            {
                adjustedCount=count*(Segments.Thickness+Segments.Separation)-Segments.Separation;
            }

            // Value width of one segment, Span*Thickness/adjustedCount, and value step between
            // segment starts, Span*(Thickness+Separation)/adjustedCount. Both spread the scale
            // span evenly over the used pitch length.
            scaleRangeSpan=ScaleRange.Span/adjustedCount*Segments.Thickness;
            adjustedSpan=ScaleRange.Span/adjustedCount*(Segments.Thickness+Segments.Separation);

            for (int x=0; x<count; x++)
            {
                // Segment x covers values from Min + x*step over one segment width, and the gap
                // after it maps to no value.
                double valueStart=ScaleRange.Min+x*adjustedSpan;
                double valueEnd=valueStart+scaleRangeSpan;

                double angleStart=((IScaleRangeAngular)ScaleRange).ValueToAngle(valueStart);
                double angleEnd=((IScaleRangeAngular)ScaleRange).ValueToAngle(valueEnd);
                p.ResetRectangle();
                // Color comes from the color section containing the segment's start value, with
                // Segments.Color as the fallback.
                p.Color=m_ColorSections.GetColor(valueStart, Segments.Color);
                // A segment is lit only when the value is strictly above its start, so a value
                // equal to Min lights no segment.
                bool active=Value.AsDouble>valueStart;
                ((ISegmentsLedSpiral)Segments).Draw(p, active, (float)angleStart, (float)angleEnd, InnerRadius);
            }
        }
        #endregion
    }
}
