/*
 * Implements a licensed LED bar gauge control that shows a value against a linear scale as a
 * column of segments inside an outline. CreateObjects builds the value, scale range, segment,
 * outline and color-section objects, and SetDefaults then configures them. Sizing runs in two
 * directions. Auto-size asks the segments for the size they need. Manual sizing instead derives
 * the segment count and width from the available inner area. Painting draws the outline, then
 * hands the segments, scale range, color sections and current value to a ScaleDrawSegments
 * renderer. Value's Changing and Changed events are re-raised with the control as sender.
 */
using System.ComponentModel;
using Solvonex.Classes;
using Solvonex.Design;
using Solvonex.Types;
using System.Drawing;

namespace Solvonex.Instrumentation.Standard
{
    [ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "LedBar.bmp"), DesignerCategory("code"), LicenseProvider(typeof(SolvonexLicenseProviderStd))]

    [Designer(typeof(Design.LedBarDesigner)), DescriptionAttribute("LedBar"), DefaultPropertyAttribute("Name")]
    [DefaultEvent("ValueChanged")]
    public class LedBar : ControlBase
    {
        /// <summary>
        /// Obtained from LicenseManager in the constructor and released in Dispose.
        /// </summary>
        private License m_License=null;

        /// <summary>
        /// Nulling the license after disposing it means a second call, such as the finalizer's
        /// Dispose(false), skips it and goes straight to the base.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if(m_License!=null)
            {
                m_License.Dispose();
                m_License=null;
            }
            base.Dispose(disposing);
        }

        public LedBar():base()
        {
            // LicenseManager.Validate throws when no valid license is granted, so an unlicensed
            // instance fails before DoCreate runs.
            m_License=LicenseManager.Validate(typeof(Solvonex.Instrumentation.Standard.LedBar),this);
            DoCreate();
        }
        ~LedBar()
        {
            Dispose(false);
        }

        protected override PlugInStandard GetPlugIn()
        {
            return new LedBarEditorPlugIn();
        }

        protected override string GetPlugInTitle()
        {
            return "Led Bar";
        }      

        ColorSectionCollection m_ColorSections;
        ValueDouble m_Value;
        ScaleRangeLinear m_ScaleRange;
        /// <summary>
        /// Unlike the other parts, this renderer is neither registered with AddSubClass nor exposed
        /// publicly, so it carries no serialized state and is used only by DoPaint.
        /// </summary>
        ScaleDrawSegments m_ScaleDraw;
        SegmentsLedBar m_Segments;
        Outline m_Outline;

        protected override void CreateObjects()
        {
            // The collection receives this control as its owner rather than being registered with
            // AddSubClass, and is serialized through its own ShouldSerialize/Reset pair.
            m_ColorSections=new ColorSectionCollection(this);
            m_Value=new ValueDouble();
            AddSubClass(Value);
            m_ScaleRange=new ScaleRangeLinear();
            AddSubClass(ScaleRange);
            m_ScaleDraw=new ScaleDrawSegments();
            m_Segments=new SegmentsLedBar();
            AddSubClass(Segments);
            m_Outline=new Outline();
            AddSubClass(Outline);
            // These handlers are attached once. They stay valid because the Value setter copies
            // only the number and never replaces this ValueDouble instance.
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
            // Gives a 0 to 100 scale drawn as 100 one-unit segments with one-unit gaps, which is
            // 199 units of height in all.
            ScaleRange.Span=100;
            ScaleRange.Min=0;
            ScaleRange.Reverse=false;
            Segments.Separation=1;
            Segments.CountDesired=100;
            Segments.ShowOffSegments=true;
            Segments.Style=SegmentsLedStyle.Square;
            Segments.Thickness=1;
            Segments.Width=12;
            Outline.Color=System.Drawing.Color.Black;
            Outline.Thickness=2;
            // Keeps the bar out of the Tab key focus order.
            base.TabStop=false;
            Segments.Color=System.Drawing.Color.Lime;
        }

        #region For size
        protected override System.Drawing.Size DefaultSize
        {
            get 
            {
                //Default handling
                return new System.Drawing.Size(16, 203);
            }
        }

        /// <summary>
        /// Follows the outline thickness, 2 by default, so changing Outline.Thickness also changes
        /// this offset.
        /// </summary>
        protected override int SpecialOffset
        {
            get 
            {
                //Default handling
                return Outline.Thickness;
            }
        }

        /// <summary>
        /// The inner width and height are ignored: the size comes entirely from what the segments
        /// report they need.
        /// </summary>
        protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
        {
            return ((ISegmentsLedBar)Segments).RequiredSize;
        }

        protected override void ManualSizeFixup(int innerWidth, int innerHeight)
        {
            // Each segment takes Thickness plus Separation, except the last, which has no trailing
            // gap, hence the added Separation. With innerHeight 199, Thickness 1 and Separation 1
            // this gives (199+1)/2 = 100. Integer division drops any leftover partial segment.
            Segments.CountDesired=(innerHeight+Segments.Separation)/(Segments.Thickness+Segments.Separation);
            Segments.Width=innerWidth;
        }
        #endregion For size

        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            // Any property change on Segments re-runs auto-size, since the segments alone
            // determine the auto size.
            if(sender==Segments)
            {
                DoAutoSize();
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
        /// <summary>
        /// ColorSections is always written by the designer because ShouldSerialize returns true.
        /// Resetting it does the same as SetComponentDefaults.
        /// </summary>
        private void ResetColorSections() {ColorSections.Reset();}

        //Scalerange
        private bool ShouldSerializeScaleRange() {return ((ISubClassBase)ScaleRange).ShouldSerialize();}
        private void ResetScaleRange() {((ISubClassBase)ScaleRange).ResetToDefault();}
   
        //Value
        private bool ShouldSerializeValue() {return ((ISubClassBase)Value).ShouldSerialize();}
        private void ResetValue() {((ISubClassBase)Value).ResetToDefault();}

        //Segments
        private bool ShouldSerializeSegments() {return ((ISubClassBase)Segments).ShouldSerialize();}
        private void ResetSegments() {((ISubClassBase)Segments).ResetToDefault();}
   
        //Outline
        private bool ShouldSerializeOutline() {return ((ISubClassBase)Outline).ShouldSerialize();}
        private void ResetOutline() {((ISubClassBase)Outline).ResetToDefault();}
   
        #endregion

        #region Public properties
        [DescriptionAttribute(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public ColorSectionCollection ColorSections{get{return m_ColorSections;}}

        [DescriptionAttribute(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public ValueDouble Value
        {
            get{return m_Value;}
            // Copies only AsDouble into the existing instance, so Changing/Changed fire through
            // the handlers attached in CreateObjects.
            set{m_Value.AsDouble=value.AsDouble;}
        }
        [DescriptionAttribute(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public ScaleRangeLinear ScaleRange{get{return m_ScaleRange;}}
        private ScaleDrawSegments ScaleDraw{get{return m_ScaleDraw;}}
        [DescriptionAttribute(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public SegmentsLedBar Segments{get{return m_Segments;}}
        [DescriptionAttribute("Outline properties"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public Outline Outline{get{return m_Outline;}}

        #endregion

        #region Event handlers
        /// <summary>
        /// Forwards the ValueDouble event with the control as sender. With no subscribers it does
        /// nothing.
        /// </summary>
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
        /// The outline is drawn first so the segments paint over it. The renderer receives the
        /// plain double value, not the ValueDouble object.
        /// </summary>
        protected override void DoPaint(PaintArgs p)
        {
            ((IOutline)Outline).Draw(p);
            ScaleDraw.Draw(p, Segments, ScaleRange, ColorSections, Value.AsDouble);
        }
        #endregion
    }
}
