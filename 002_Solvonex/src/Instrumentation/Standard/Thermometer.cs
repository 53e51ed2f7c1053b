/*
 * A Windows Forms thermometer control that draws a vertical tube-and-bulb pointer beside a linear
 * scale, filling the tube up to the position of a double value. CreateObjects builds the value,
 * range, display and pointer sub-objects, registers each with AddSubClass, and links the display
 * to the range through I_Display; SetDefaults then gives them their starting look. A change to any
 * of these sub-objects, or a Font change on the control itself, leads to DoAutoSize. DoPaint
 * generates the scale first, because its measured width decides where the tube is centred, and
 * draws the scale after the pointer. Value notifications are raised again as the control's own
 * events, with the control as sender.
 */
namespace Solvonex.Instrumentation.Standard
{
    using System;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;
    using System.ComponentModel;
    using System.ComponentModel.Design;

    using Solvonex;
    using Solvonex.Classes;
    using Solvonex.Delegates;
    using Solvonex.Design;
    using Solvonex.Types;



    /// <summary>
    /// The Thermometer control class.
    /// </summary> 
    [ System.ComponentModel.Description( "Thermometer" ) ]
    [ System.ComponentModel.DefaultEvent( "ValueChanged" ) ]
    [ System.ComponentModel.DefaultProperty( "Name" ) ]
    [ System.Drawing.ToolboxBitmap(typeof(ToolboxBitmaps.Access),"Thermometer.bmp") ]
    [ System.ComponentModel.DesignerCategory( "code" ) ]
    [ System.ComponentModel.LicenseProvider(typeof(SolvonexLicenseProviderStd)) ]
    [ System.ComponentModel.Designer(typeof(ThermometerDesigner)) ]
    public class Thermometer : ControlBase
    {
        /// <summary>
        /// Set by the constructor and released in Dispose, which nulls it so a second Dispose call
        /// (for example from the finalizer) does not dispose it again.
        /// </summary>
        private License m_License = null;


        /// <summary>
        /// LicenseManager.Validate throws a LicenseException when no valid license is granted, so
        /// DoCreate is never reached for an unlicensed control.
        /// </summary>
        public Thermometer() : base()
        {
            // Validate the license
            m_License = System.ComponentModel.LicenseManager.Validate(typeof(Thermometer), this);

            DoCreate();
        }

        ~Thermometer()
        {
            // The license check in Dispose is not gated on the disposing flag, so the license is
            // also released on the finalizer path.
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
            return(new ThermometerEditorPlugIn());
        }

        protected override string GetPlugInTitle()
        {
            return("Thermometer");
        }


        #region Control Members

        /// <summary>
        /// The sub-objects exist before the event handlers are attached. I_Display is assigned last
        /// and given m_ScaleRange, so the scale and the control share one range object.
        /// </summary>
        protected override void CreateObjects()
        {
            m_Value = new ValueDouble();

            AddSubClass(Value);

            m_ScaleRange = new ScaleRangeLinear();

            AddSubClass(ScaleRange);

            m_ScaleDisplay = new ScaleDisplayLinear();

            AddSubClass(ScaleDisplay);

            m_Pointer = new PointerThermometer();

            AddSubClass(Pointer);

            // Changing feeds ValueBeforeChange and Changed feeds ValueChanged; both are re-raised
            // with the control as sender.
            Value.Changing += new ValueDoubleEventHandler( OnValueBeforeChange );
            Value.Changed += new ValueDoubleEventHandler( OnValueChanged );

            // Holds ScaleDisplay through the IScaleDisplayLinear interface; DoPaint uses it for
            // the layout calls that are not on the public type.
            I_Display = ScaleDisplay;

            I_Display.Range = m_ScaleRange;
        }

        protected override void SetDefaults()
        {
            // The base defaults are applied first, so the assignments below take precedence over
            // them.
            base.SetDefaults();

            Pointer.BackColor = Color.Empty;
            Pointer.BulbWidth = 24;
            Pointer.TubeWidth = 12;

            Pointer.ForeColor = Color.Red;
            Pointer.Alignment = AlignmentSide.Right;

            // With Span 100 and Min 0, the scale runs from 0 to 100.
            ScaleRange.Span = 100.0;
            ScaleRange.Min = 0.0;
            ScaleRange.Reverse = false;

            ScaleDisplay.GeneratorAuto.DesiredIncrement = 0.0;
            ScaleDisplay.GeneratorAuto.MinTextSpacing = 1.0;

            // Both the auto and fixed generators get settings, but GeneratorStyle selects Auto;
            // the fixed counts apply only if the style is switched.
            ScaleDisplay.GeneratorStyle = ScaleGeneratorStyle.Auto;

            ScaleDisplay.GeneratorFixed.MajorCount = 6;
            ScaleDisplay.GeneratorFixed.MinorCount = 4;
            ScaleDisplay.GeneratorFixed.MidIncluded = false;

            ScaleDisplay.GeneratorAuto.MinorCount = 4;
            ScaleDisplay.GeneratorAuto.MidIncluded = false;

            ScaleDisplay.Visible = true;

            ScaleDisplay.Direction = SideDirection.Right;

            ScaleDisplay.TextRotation = TextRotation.None;
            ScaleDisplay.TextAlignment = StringAlignment.Near;

            ScaleDisplay.Margin = 5;

            ScaleDisplay.TextFormatting.Style = TextFormatDoubleStyle.Double;
            ScaleDisplay.TextFormatting.PrecisionStyle = PrecisionStyle.Auto;
            ScaleDisplay.TextFormatting.Precision = 1;
            ScaleDisplay.TextFormatting.UnitsText = "";
            ScaleDisplay.TextFormatting.DateTimeFormat = "hh:mm:ss";

            ScaleDisplay.TextWidthMinValue = 0.0;
            ScaleDisplay.TextWidthMinAuto = false;

            ScaleDisplay.LineInnerVisible = false;
            ScaleDisplay.LineOuterVisible = false;

            ScaleDisplay.StartRefEnabled = false;
            ScaleDisplay.StartRefValue = 0.0;

            ScaleDisplay.AntiAliasEnabled = false;

            // set major ticks
            {
                // Each block takes a local alias to one tick object and sets its fields; the block
                // scope keeps the name temp from clashing between blocks.
                ScaleTickMajor temp = ScaleDisplay.TickMajor;

                temp.Font = null;
                temp.ForeColor = Color.Empty;
                temp.Color = Color.Black;
                temp.Length = 7;
                temp.Thickness = 1;
                temp.TextVisible = true;
                temp.TextMargin = 2;
            }

            // set mid ticks
            {
                ScaleTickMid temp = ScaleDisplay.TickMid;

                temp.Alignment = AlignmentStyle.Near;
                temp.Font = null;
                temp.ForeColor = Color.Empty;
                temp.Color = Color.Black;
                temp.Length = 5;
                temp.Thickness = 1;
                temp.TextVisible = true;
                temp.TextMargin = 2;
            }

            // set minor ticks
            {
                ScaleTickMinor temp = ScaleDisplay.TickMinor;

                temp.Alignment = AlignmentStyle.Near;
                temp.Color = Color.Black;
                temp.Length = 3;
                temp.Thickness = 1;
            }
        }

        protected override Size DefaultSize
        {
            get
            {
                // 64 by 203 pixels when no size is given.
                return (new Size(64, 203));
            }
        }
        
        protected override void ManualSizeFixup(int innerWidth, int innerHeight)
        {
            base.ManualSizeFixup(innerWidth, innerHeight);
        }

        /// <summary>
        /// A change to any property of the listed sub-objects calls DoAutoSize, while for the
        /// control itself only the "Font" property does. The base hook runs afterwards in every
        /// case, including senders not listed here.
        /// </summary>
        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            if (sender == ScaleDisplay)
            {
                DoAutoSize();
            }

            else if (sender == Pointer)
            {
                DoAutoSize();
            }

            else if (sender == this)
            {
                if (propertyName == "Font")
                {
                    DoAutoSize();
                }
            }

            else if (sender == ScaleRange)
            {
                DoAutoSize();
            }

            else if (sender == ScaleDisplay.TextFormatting)
            {
                DoAutoSize();
            }

            else if (sender == ScaleDisplay.GeneratorAuto)
            {
                DoAutoSize();
            }

            else if (sender == ScaleDisplay.GeneratorFixed)
            {
                DoAutoSize();
            }

            else if (sender == ScaleDisplay.TickMid)
            {
                DoAutoSize();
            }

            else if (sender == ScaleDisplay.TickMajor)
            {
                DoAutoSize();
            }

            else if (sender == ScaleDisplay.TickMinor)
            {
                DoAutoSize();
            }

            base.PropertyChangedHook(sender, propertyName);
        }
        #endregion


        #region Events

        /// <summary>
        /// Value changed event
        /// </summary> 
        [ Category("Solvonex") ]
        public event ValueDoubleEventHandler ValueChanged;

        /// <summary>
        /// Value before change
        /// </summary>
        [ Category("Solvonex") ]
        public event ValueDoubleEventHandler ValueBeforeChange;

        #endregion


        #region Properties

        private ValueDouble m_Value;

        #region Value

        /// <summary>
        /// The designer finds ShouldSerializeValue and ResetValue by name, and both defer to the
        /// sub-object's own serialization state.
        /// </summary>
        private bool ShouldSerializeValue()
        {
            return(((ISubClassBase)Value).ShouldSerialize());
        }

        private void ResetValue()
        {
            ((ISubClassBase)Value).ResetToDefault();
        }

        /// <summary>
        /// Content visibility makes the designer serialize the properties inside the ValueDouble
        /// rather than the object reference.
        /// </summary>
        [Category("Solvonex")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("")]
        public ValueDouble Value
        {
            get { return (m_Value); }
            set
            {
                // Only the number is copied into the existing instance, so the Changing and
                // Changed subscriptions made in CreateObjects stay attached; a null value throws
                // here.
                m_Value.AsDouble = value.AsDouble;
            }
        }

        #endregion


        private PointerThermometer m_Pointer;

        #region Pointer

        private bool ShouldSerializePointer()
        {
            return(((ISubClassBase)Pointer).ShouldSerialize());
        }

        private void ResetPointer()
        {
            ((ISubClassBase)Pointer).ResetToDefault();
        }

        /// <summary>
        /// Read-only: the instance created in CreateObjects is kept for the control's lifetime, and
        /// the designer edits its contents in place.
        /// </summary>
        [Category("Solvonex")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Pointer Properties.")]
        public PointerThermometer Pointer
        {
            get { return (m_Pointer); }
        }

        #endregion


        private ScaleRangeLinear m_ScaleRange;

        #region ScaleRange

        private bool ShouldSerializeScaleRange()
        {
            return(((ISubClassBase)ScaleRange).ShouldSerialize());
        }

        private void ResetScaleRange()
        {
            ((ISubClassBase)ScaleRange).ResetToDefault();
        }

        [Category("Solvonex")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("")]
        public ScaleRangeLinear ScaleRange
        {
            get { return (m_ScaleRange); }
        }

        #endregion


        private ScaleDisplayLinear m_ScaleDisplay;
        
        #region ScaleDisplay

        private bool ShouldSerializeScaleDisplay()
        {
            return(((ISubClassBase)ScaleDisplay).ShouldSerialize());
        }

        private void ResetScaleDisplay()
        {
            ((ISubClassBase)ScaleDisplay).ResetToDefault();
        }

        [Category("Solvonex")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("")]
        public ScaleDisplayLinear ScaleDisplay
        {
            get { return (m_ScaleDisplay); }
        }

        #endregion
        #endregion



        #region Methods

        /// <summary>
        /// Event method called when the value is changed.
        /// </summary>
        /// <param name="sender">Sender of this event.</param>
        /// <param name="e">The double value of the Value.</param>  
        private void OnValueChanged(Object sender, ValueDoubleEventArgs e)
        {
            // The null check skips raising when nobody is subscribed.
            if (ValueChanged != null)
            {
                ValueChanged(this, e);
            }
        }

        private void OnValueBeforeChange(Object sender, ValueDoubleEventArgs e)
        {
            if (ValueBeforeChange != null)
            {
                ValueBeforeChange(this, e);
            }
        }
        #endregion


        #region Drawing

        IScaleDisplayLinear I_Display;

        protected override void DoPaint(PaintArgs p)
        {
            p.Graphics.SmoothingMode = SmoothingMode.AntiAlias;

            int iClipEndTop = (int)p.Top;
            // The scale ends one bulb width above the bottom, so it spans only the tube; with Top
            // 0, Bottom 200 and BulbWidth 24 it runs from 0 to 176.
            int iClipEndBottom = (int)p.Bottom - Pointer.BulbWidth;

            I_Display.SetClipEnds(iClipEndTop, iClipEndBottom);
            I_Display.SetBoundsEnds((int)p.Top, (int)p.Bottom - Pointer.BulbWidth);

            // Generate must come before MaxWidth is read below, since that width is what is
            // generated.
            I_Display.Generate(p);

            float fPointerWidth = ((IPointerThermometer)Pointer).TotalWidth;
            float fScaleWidth = I_Display.MaxWidth + I_Display.Margin;
            // The layout width is the tube's right edge plus the scale and margin, but never less
            // than the bulb width.
            float fTotalWidth = System.Math.Max(((IPointerThermometer)Pointer).TubeRight + fScaleWidth, (float)Pointer.BulbWidth);
            float fFreeWidth = p.Width - fTotalWidth;

            float fWidthCenterRaw;

            // Center uses the area centre, Left keeps the pointer against the side opposite the
            // scale direction, and any other alignment adds half the free width. For example, with
            // Left 0, pointer width 24 and free width 14, the centre is 0 + 12 + 7 = 19.
            if (Pointer.Alignment == AlignmentSide.Center)
            {
                fWidthCenterRaw = p.CenterX;
            }

            else if (Pointer.Alignment == AlignmentSide.Left)
            {
                if (ScaleDisplay.Direction == SideDirection.Right)
                {
                    fWidthCenterRaw = p.Left + (fPointerWidth / 2.0F);
                }

                else
                {
                    fWidthCenterRaw = p.Right - (fPointerWidth / 2.0F);
                }
            }

            else
            {
                if (ScaleDisplay.Direction == SideDirection.Right)
                {
                    fWidthCenterRaw = (p.Left + (fPointerWidth / 2.0F)) + (fFreeWidth / 2.0F);
                }

                else
                {
                    fWidthCenterRaw = (p.Right - (fPointerWidth / 2.0F)) - (fFreeWidth / 2.0F);
                }
            }

            // The tube is TubeWidth wide, centred on fWidthCenterRaw; the bulb is a square of
            // BulbWidth - 1 sitting on the bottom edge.
            RectangleF rectTube = new RectangleF(fWidthCenterRaw - (Pointer.TubeWidth / 2.0F), p.Top,
                Pointer.TubeWidth, p.Bottom - (Pointer.BulbWidth / 2.0F));

            RectangleF rectRawBulb = new RectangleF(fWidthCenterRaw - (Pointer.BulbWidth / 2.0F), (p.Bottom - Pointer.BulbWidth),
                (float)(Pointer.BulbWidth - 1), (float)(Pointer.BulbWidth - 1));

            // EdgeRef places the scale Margin pixels beyond the tube, on the side set by
            // Direction, so it must be set before the scale is drawn.
            if (ScaleDisplay.Direction == SideDirection.Right)
            {
                I_Display.EdgeRef = (int)rectTube.Right + I_Display.Margin;
            }

            else
            {
                I_Display.EdgeRef = (int)rectTube.Left - I_Display.Margin;
            }

            // The pixel position is clamped to the tube, so a value outside the range fills the
            // tube completely or leaves it empty; for example, 150 on a 0 to 100 scale maps above
            // the top and becomes rectTube.Top.
            float fValue = I_Display.ValueToPixels(Value.AsDouble) - 1;

            if (fValue < rectTube.Top)
            {
                fValue = rectTube.Top;
            }

            else if (fValue > rectTube.Bottom)
            {
                fValue = rectTube.Bottom;
            }

            Color cBackDark = PaintArgs.Darken2(Pointer.BackColor);
            Color cBackBright = PaintArgs.ToBright(Pointer.BackColor);

            using (GraphicsPath path = new GraphicsPath())
            {
                // A 180-degree arc from the left rounds the tube top, and the line across the
                // bottom lets FillPath close the shape along both sides.
                path.AddArc(rectTube.Left, rectTube.Top, Pointer.TubeWidth, Pointer.TubeWidth, 180.0F, 180.0F);
                path.AddLine(rectTube.Right, rectTube.Bottom, rectTube.Left, rectTube.Bottom);
                p.Graphics.FillPath(p.BrushGradient(rectTube, cBackDark, cBackBright, 0, 0.25F, false), path);
            }


            Color cForeDark = PaintArgs.Darken2(Pointer.ForeColor);
            Color cForeBright = PaintArgs.ToBright(Pointer.ForeColor);

            using (GraphicsPath path = new GraphicsPath())
            {
                // This path has the same shape as the background, but its rounded cap starts at
                // the clamped value position, so the coloured column ends where the value is.
                path.AddArc(rectTube.Left, fValue, Pointer.TubeWidth, Pointer.TubeWidth, 180.0F, 180.0F);
                path.AddLine(rectTube.Right, rectTube.Bottom, rectTube.Left, rectTube.Bottom);
                p.Graphics.FillPath(p.BrushGradient(rectTube, cForeDark, cForeBright, 0, 0.25F, false), path);
            }


            using (GraphicsPath innerCirclePath = new GraphicsPath())
            {
                innerCirclePath.AddEllipse(rectRawBulb);
                PathGradientBrush innerBulbRef = new PathGradientBrush(innerCirclePath);

                innerBulbRef.CenterColor = cForeBright;

                // The highlight is offset up and to the left of the bulb centre by a quarter of
                // the tube width; with TubeWidth 12 that is 3 pixels each way.
                innerBulbRef.CenterPoint = new PointF(fWidthCenterRaw - (Pointer.TubeWidth / 4.0F), (p.Bottom - (Pointer.BulbWidth / 2.0F)) - (Pointer.TubeWidth / 4.0F)); 

                innerBulbRef.SurroundColors = new Color[1] { cForeDark };

                p.Graphics.FillPath(innerBulbRef, innerCirclePath);
                // The brush is created outside a using block, so it is disposed explicitly once
                // the bulb is filled.
                innerBulbRef.Dispose();
            }

            p.Graphics.DrawEllipse(p.Pen(cForeDark), rectRawBulb);

            // The scale is drawn after the tube and bulb, using the EdgeRef set above.
            I_Display.Draw(p);
        }

        #endregion
    }
}
