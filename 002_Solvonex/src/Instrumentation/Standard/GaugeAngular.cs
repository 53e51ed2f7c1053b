/*
 * Draws a round gauge, with a numeric scale spread over an arc and coloured sections, pointers and
 * a centre hub drawn on top of it. The constructor checks the license and then calls DoCreate.
 * CreateObjects builds the collections and sub-objects, and links the scale display to the scale
 * range so that values can be turned into angles. DoPaint, CalculateAutoSize and ManualSizeFixup
 * all set the display's centre and radius and then call Generate before they read its geometry.
 * Property changes from the scale, hub, radius or font trigger DoAutoSize. Value changes on any
 * pointer are raised again as this control's own events.
 */
using System;
using System.ComponentModel;
using System.Drawing;

using Solvonex.Classes;
using Solvonex.Types;

namespace Solvonex.Instrumentation.Standard
{
	#region Gauge Angular Component...
	/// <summary>
	/// ValueChanged is the default event: each pointer's value change is forwarded to it with this
	/// control as the sender.
	/// </summary>
	[DefaultProperty("Name")]
	[LicenseProvider(typeof(SolvonexLicenseProviderStd))]
	[Description("GaugeAngular")]
	[DefaultEvent("ValueChanged")]
	[ToolboxBitmap(typeof(ToolboxBitmaps.Access), "GaugeAngular.bmp")]
	[Designer(typeof(Solvonex.Design.GaugeAngularDesigner))]
	[DesignerCategory("code")]
	public class GaugeAngular : Solvonex.Classes.ControlBase
	{
		#region Private Variables...
		/// <summary>
		/// Holds the license returned by LicenseManager.Validate; Dispose releases it.
		/// </summary>
		private System.ComponentModel.License m_License = null;
		private Solvonex.Classes.ColorSectionCollection m_ColorSections;
		private Solvonex.Classes.PointerGaugeAngularCollection m_Pointers;
		private Solvonex.Classes.Hub m_Hub;
		private Solvonex.Classes.ScaleRangeAngular m_ScaleRange;
		/// <summary>
		/// I_Range and I_Display refer to the same objects as m_ScaleRange and m_ScaleDisplay.
		/// Painting and measuring go through the interfaces, while the designer-facing properties
		/// expose the classes.
		/// </summary>
		private Solvonex.Classes.IScaleRangeAngular I_Range;
		private Solvonex.Classes.ScaleDisplayAngular m_ScaleDisplay;
		private Solvonex.Classes.IScaleDisplayAngular I_Display;
		#endregion
		#region Constructor & Destructor...
		public GaugeAngular()
		{
			// Validate throws a LicenseException when no valid license is granted, so construction
			// stops before DoCreate runs.
			m_License = System.ComponentModel.LicenseManager.Validate(typeof(GaugeAngular), this);
			
			// This creates all the child subclasses...
			DoCreate();
		}

		/// <summary>
		/// The finalizer passes false, but Dispose(bool) releases the license either way.
		/// </summary>
		~GaugeAngular()
		{
			Dispose(false);
		}

		/// <summary>
		/// The license is released and set to null whether or not disposing is true, so a second
		/// call skips it.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Clear the control license...
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}

			// Call base class...
			base.Dispose(disposing);
		}
		#endregion
		#region Internal Functions...
		protected override Design.PlugInStandard GetPlugIn()
		{
			return new Design.GaugeAngularEditorPlugIn();
		}

		protected override string GetPlugInTitle()
		{
			return "Gauge Angular";
		}

		/// <summary>
		/// The add and remove handlers are attached right after the pointer collection is created,
		/// so every pointer added later gets its value events forwarded. Assigning I_Display.Range
		/// connects the display to the range whose ValueToAngle and limits it uses.
		/// </summary>
		protected override void CreateObjects()
		{
			m_ColorSections = new Solvonex.Classes.ColorSectionCollection(this);
			m_Pointers = new Solvonex.Classes.PointerGaugeAngularCollection(this);
			m_Pointers.ObjectAdded += m_Pointers_ObjectAdded;
			m_Pointers.ObjectRemoved += m_Pointers_ObjectRemoved;
			m_Hub = new Solvonex.Classes.Hub(); AddSubClass(m_Hub);
			m_ScaleRange = new Solvonex.Classes.ScaleRangeAngular(); AddSubClass(m_ScaleRange); I_Range = m_ScaleRange;
			m_ScaleDisplay = new Solvonex.Classes.ScaleDisplayAngular(); AddSubClass(m_ScaleDisplay); I_Display = m_ScaleDisplay;
			I_Display.Range = m_ScaleRange;
		}

		/// <summary>
		/// Puts both collections back to their reset state; the scalar defaults are set in
		/// SetDefaults.
		/// </summary>
		protected override void SetComponentDefaults()
		{
			ColorSections.Reset();
			Pointers.Reset();
		}

		/// <summary>
		/// The base defaults are applied first, and this control's values then override them.
		/// </summary>
		protected override void SetDefaults()
		{
			// this one...
			base.SetDefaults();

			// Defaults...
			InnerRadius = 74;

			// Hub...
			Hub.Color = Color.Black;
			Hub.Size = 7;
			Hub.Visible = true;

            // Scale Range?
            ScaleRange.AngleMin = 180;
            // With these values the scale covers Min to Min plus Span, 0 to 100, spread over 90
            // degrees that start at angle 180.
            ScaleRange.AngleSpan = 90;
            ScaleRange.Span = 100;
			ScaleRange.Min = 0;
			ScaleRange.Reverse = false;

			// Scale Display...
			// Generator Auto...
			ScaleDisplay.GeneratorAuto.DesiredIncrement = 0;
			ScaleDisplay.GeneratorAuto.MinTextSpacing = 1;
			ScaleDisplay.GeneratorAuto.MinorCount = 4;
			ScaleDisplay.GeneratorAuto.MidIncluded = false;

			// Generator Fixed...
			ScaleDisplay.GeneratorFixed.MinorCount = 4;
			ScaleDisplay.GeneratorFixed.MidIncluded = false;
			// MajorCount only applies when GeneratorStyle is FIXED; the default chosen below is
			// AUTO.
			ScaleDisplay.GeneratorFixed.MajorCount = 6;

			// General...
			ScaleDisplay.GeneratorStyle = ScaleGeneratorStyle.AUTO;
			ScaleDisplay.StartRefValue = 0;
			ScaleDisplay.StartRefEnabled = false;
			ScaleDisplay.TextAlignment = StringAlignmentAngular.Center;
			ScaleDisplay.Margin = 0;
			ScaleDisplay.TextWidthMinValue = 0;
			ScaleDisplay.TextWidthMinAuto = false;
			ScaleDisplay.LineInnerVisible = false;
			ScaleDisplay.LineOuterVisible = false;
			ScaleDisplay.Visible = true;

			// Text...
			ScaleDisplay.TextFormatting.Precision = 1;
			ScaleDisplay.TextFormatting.PrecisionStyle = PrecisionStyle.MAXIMUM;
			ScaleDisplay.TextFormatting.UnitsText = "";
			ScaleDisplay.TextFormatting.Style = TextFormatDoubleStyle.GENERAL;
			ScaleDisplay.TextFormatting.DateTimeFormat = "hh:mm:ss";

			// Tick Minor...
			ScaleDisplay.TickMinor.Alignment = AlignmentStyle.Inside;
			ScaleDisplay.TickMinor.Length = 3;
			ScaleDisplay.TickMinor.Color = Color.Black;
			ScaleDisplay.TickMinor.Thickness = 1;

			// Tick Mid...
			ScaleDisplay.TickMid.Length = 5;
			ScaleDisplay.TickMid.Font = null;
			ScaleDisplay.TickMid.ForeColor = Color.Empty;	// Empty = Parent...
			ScaleDisplay.TickMid.TextVisible = true;
			ScaleDisplay.TickMid.TextMargin = 2;
			ScaleDisplay.TickMid.Alignment = AlignmentStyle.Center;
			ScaleDisplay.TickMid.Color = Color.Black;
			ScaleDisplay.TickMid.Thickness = 1;

			// Tick Major...
			ScaleDisplay.TickMajor.Length = 12;
			ScaleDisplay.TickMajor.Font = null;
			ScaleDisplay.TickMajor.ForeColor = Color.Empty;	// Empty = Parent...
			ScaleDisplay.TickMajor.TextVisible = true;
			ScaleDisplay.TickMajor.TextMargin = 0;
			ScaleDisplay.TickMajor.Color = Color.Black;
			ScaleDisplay.TickMajor.Thickness = 1;
		}
		#endregion
		#region Overrides...
		/// <summary>
		/// A new control starts at 128 by 128 pixels.
		/// </summary>
		protected override Size DefaultSize
		{
			get
			{
				return new Size(128, 128);
			}
		}

		/// <summary>
		/// Returns Size.Empty while Loading. Otherwise it builds the scale centred in the inner
		/// area with the current radius and hub size, then returns a square whose side is the
		/// larger of the two required dimensions. For example, a required size of 140 by 120 gives
		/// 140 by 140.
		/// </summary>
		protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
		{
			if (!Loading)
			{
				// The Graphics object is only used for measuring during Generate and is disposed
				// right after.
				Graphics g = CreateGraphics();

				PaintArgs pa = new PaintArgs(g, InnerRectangle, Color.Empty);
				
				I_Display.CenterPoint = new Point(innerWidth / 2, innerHeight / 2);
				I_Display.Radius = InnerRadius;
				I_Display.HubRadius = Hub.Size;
				I_Display.Generate(pa);

				g.Dispose();

				Size rs = I_Display.RequiredSize;

				if (rs.Width > rs.Height)
					return new Size(rs.Width, rs.Width);

				return new Size(rs.Height, rs.Height);
			}

			return Size.Empty;
		}
        #endregion

		#region Manual Resize...
		/// <summary>
		/// Searches for the largest InnerRadius whose generated scale still fits strictly inside
		/// the given inner width and height. It then assigns that radius, which goes through the
		/// InnerRadius setter.
		/// </summary>
		protected override void ManualSizeFixup(int innerWidth, int innerHeight)
		{
			// Init...
			Graphics g = CreateGraphics();

			PaintArgs pa = new PaintArgs(g, InnerRectangle, Color.Empty);

			I_Display.CenterPoint = new Point((innerWidth / 2), innerHeight / 2);
			I_Display.Radius = InnerRadius;

			I_Display.Generate(pa);
			Size rs = I_Display.RequiredSize;

			// Run a loop to get the best fit, or until it will not fit...
			int radius = 0;
			// Pass i tests the radius kept from pass i-1, so the tested radius trails i by one. If
			// radius 50 is the first that fails, the result is 49. If every pass fits, the loop
			// ends with innerWidth - 1. The hub radius is not set here, so the value the display
			// already holds is used.
			for (int i = 0; i < innerWidth; ++i)
			{
				// Modify...
				I_Display.CenterPoint = new Point(innerWidth / 2, innerHeight / 2);
				I_Display.Radius = radius;
				I_Display.Generate(pa);
				rs = I_Display.RequiredSize;

				if (rs.Width >= innerWidth || rs.Height >= innerHeight)
				{
					// Keep the last radius that fitted.
					radius = Math.Max(0, radius - 1);
					break;
				}

				radius = i;
			}

			InnerRadius = radius;

			g.Dispose();

			base.ManualSizeFixup(innerWidth, innerHeight);
		}
        #endregion

		#region Property Changed...
		/// <summary>
		/// Any change coming from the scale display or its parts, the scale range, the hub, or this
		/// control's InnerRadius or Font re-runs DoAutoSize, because these can change the space the
		/// scale needs. Changes from other senders only reach the base hook.
		/// </summary>
		protected override void PropertyChangedHook(object sender, string propertyName)
		{
			// Scale Display...
			if (sender == ScaleDisplay)
				DoAutoSize();
			else if (sender == ScaleDisplay.TickMajor)
				DoAutoSize();
			else if (sender == ScaleDisplay.TextFormatting)
				DoAutoSize();
			else if (sender == ScaleDisplay.TickMid)
				DoAutoSize();
			else if (sender == ScaleDisplay.TickMinor)
				DoAutoSize();
			else if (sender == ScaleDisplay.GeneratorAuto)
				DoAutoSize();
			else if (sender == ScaleDisplay.GeneratorFixed)
				DoAutoSize();

			// Range...
			if (sender == ScaleRange)
				DoAutoSize();
			else if (sender == this && propertyName == "InnerRadius")
				DoAutoSize();
			else if (sender == this && propertyName == "Font")
				DoAutoSize();

			if (sender == Hub)
				DoAutoSize();

			base.PropertyChangedHook(sender, propertyName);
		}
		#endregion

		#region Collection Events...
		[Category("Solvonex")]
		public event Solvonex.Delegates.ValueDoubleEventHandler ValueChanged;
		[Category("Solvonex")]
		public event Solvonex.Delegates.ValueDoubleEventHandler ValueBeforeChange;
		#endregion

		#region Properties...
		#region Collections...
		// Pointers...
		private bool ShouldSerializePointers()
		{
			// Pointers are written by the designer only when at least one exists.
			return Pointers.Count != 0;
		}

		private void ResetPointers()
		{
			Pointers.Reset();
		}

		[Category("Solvonex"), Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Solvonex.Classes.PointerGaugeAngularCollection Pointers
		{
			get
			{
				return m_Pointers;
			}
		}

		// Color Sections...
		private bool ShouldSerializeColorSections()
		{
			// Colour sections are always serialized, even when the collection is empty.
			return true;
		}

		private void ResetColorSections()
		{
			ColorSections.Reset();
		}

		[Category("Solvonex"), Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Solvonex.Classes.ColorSectionCollection ColorSections
		{
			get
			{
				return m_ColorSections;
			}
		}
		#endregion

		#region Sub Classes...
		// Value...
		private bool ShouldSerializeValue()
		{
			return Value != null && ((ISubClassBase)Value).ShouldSerialize();
		}
		private void ResetValue()
		{
			if (Value != null)
				((ISubClassBase)Value).ResetToDefault();
		}
		/// <summary>
		/// Acts as a proxy for the first pointer's value. The getter returns null when there are no
		/// pointers, and the setter then does nothing. ShouldSerializeValue and ResetValue check
		/// for that null.
		/// </summary>
		[Category("Solvonex"), Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Classes.ValueDouble Value
		{
			get
			{
				if (Pointers.Count != 0)
					return Pointers[0].Value;

				return null;
			}
			set
			{
				if (Pointers.Count != 0)
					Pointers[0].Value = value;
			}
		}

		// Hub...
		private bool ShouldSerializeHub()
		{
			return ((ISubClassBase)Hub).ShouldSerialize();
		}
		private void ResetHub()
		{
			((ISubClassBase)Hub).ResetToDefault();
		}
		[Category("Solvonex"), Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Solvonex.Classes.Hub Hub
		{
			get
			{
				return m_Hub;
			}
		}

		// Scale Range...
		private bool ShouldSerializeScaleRange()
		{
			return ((ISubClassBase)ScaleRange).ShouldSerialize();
		}
		private void ResetScaleRange()
		{
			((ISubClassBase)ScaleRange).ResetToDefault();
		}
		[Category("Solvonex"), Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Solvonex.Classes.ScaleRangeAngular ScaleRange
		{
			get
			{
				return m_ScaleRange;
			}
		}

		// Scale Display...
		private bool ShouldSerializeScaleDisplay()
		{
			return ((ISubClassBase)ScaleDisplay).ShouldSerialize();
		}
		private void ResetScaleDisplay()
		{
			((ISubClassBase)ScaleDisplay).ResetToDefault();
		}
		[Category("Solvonex"), Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Solvonex.Classes.ScaleDisplayAngular ScaleDisplay
		{
			get
			{
				return m_ScaleDisplay;
			}
		}
        #endregion
        #region Direct Properties...
        private bool ShouldSerializeInnerRadius()
		{
			return PropertyShouldSerialize("InnerRadius");
		}
		private void ResetInnerRadius()
		{
			PropertyReset("InnerRadius");
		}
		/// <summary>
		/// The radius is not stored in a field; it lives in the display's Radius.
		/// PropertyUpdateDefault runs on every set, but autosize and the change notice only happen
		/// when the value actually differs.
		/// </summary>
		[Category("Solvonex"), Description(""), RefreshProperties(RefreshProperties.All)]
		public int InnerRadius
		{
			get
			{
                return I_Display.Radius;
			}
			set
			{
				PropertyUpdateDefault("InnerRadius", value);

				if (I_Display.Radius != value)
				{
					I_Display.Radius = value;
					
					DoAutoSize();
					DoPropertyChange(this, "InnerRadius");
				}
			}
		}
		#endregion
        #endregion

        #region Event Forwarders...

		/// <summary>Called when Pointers collection Object is added.</summary>
		private void m_Pointers_ObjectAdded(object sender, Solvonex.Classes.ObjectEventArgs e)
		{
			// Parents...
			(e.Object as Solvonex.Classes.PointerGaugeAngular).Value.Changing += OnValueBeforeChange;
			(e.Object as Solvonex.Classes.PointerGaugeAngular).Value.Changed += OnValueChanged;
		}
		
		/// <summary>Called when Pointers collection Object is removed.</summary>
		private void m_Pointers_ObjectRemoved(object sender, Solvonex.Classes.ObjectEventArgs e)
		{
			// Parents...
			(e.Object as Solvonex.Classes.PointerGaugeAngular).Value.Changing -= OnValueBeforeChange;
			(e.Object as Solvonex.Classes.PointerGaugeAngular).Value.Changed -= OnValueChanged;
		}

		#region Ownership event handlers...

		/// <summary>
		/// Raised again with this control as the sender and the same arguments, so a handler cannot
		/// tell from the sender which pointer changed.
		/// </summary>
		private void OnValueChanged(Object sender, Solvonex.Classes.ValueDoubleEventArgs e)
		{
			// Call event handler...
			if (ValueChanged != null)
				ValueChanged(this, e);
		}

		/// <summary>
		/// Forwards a pointer value's Changing event as this control's ValueBeforeChange.
		/// </summary>
		private void OnValueBeforeChange(Object sender, Solvonex.Classes.ValueDoubleEventArgs e)
		{
			// Call event handler...
			if (ValueBeforeChange != null)
				ValueBeforeChange(this, e);			
		}
        #endregion
        #endregion

        #region Painting...
        /// <summary>
        /// Drawing order sets what overlaps: colour sections first, then the scale, then the
        /// pointers, and the hub last, on top of the pointers.
        /// </summary>
        protected override void DoPaint(PaintArgs p)
		{
			// Smoothing...
			p.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

			#region Tick Text Rendering...
			// Anti-aliased text rendering is only switched on for the RightUp and RightDown
			// alignments.
			if (ScaleDisplay.TextAlignment == StringAlignmentAngular.RightUp || ScaleDisplay.TextAlignment == StringAlignmentAngular.RightDown)
				p.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
			#endregion

			// Do display settings...
			I_Display.CenterPoint = p.CenterPoint;
			// Centre, radius and hub radius are set again on every paint because the sizing
			// methods leave the display centred on the inner size instead of the paint centre.
			I_Display.Radius = InnerRadius;
			I_Display.HubRadius = Hub.Size;

			// Generate...
			I_Display.Generate(p);

			#region Draw, Colour Sections...
			// Each visible section is clamped to the scale's value limits and then turned into
			// angles. A section whose two ends clamp to the same value has no width and is
			// skipped.
			foreach (Classes.ColorSection c in ColorSections)
			{
				if (!c.Visible)
					continue;

				// In Value Terms...
				double start = I_Display.ValueClamped(c.Start);
				double stop = I_Display.ValueClamped(c.Stop);

				if (start == stop)
					continue;

				// In Degree Terms...
				double startAngle = I_Range.ValueToAngle(start);
				// The arc is drawn at InnerRadius plus the scale margin, with a band as thick as
				// the major tick length.
				double endAngle = I_Range.ValueToAngle(stop);

				// Draw...
				p.DrawGradientArc(c.Color, (float)startAngle, (float)endAngle, I_Display.CenterPoint, InnerRadius + ScaleDisplay.Margin, I_Display.TickMajor.Length);
			}
			#endregion

			// Draw base...
			p.Reset();
			// The scale is drawn over the colour sections, and the pointers are drawn after it
			// using the same display and range mapping.
			I_Display.Draw(p);

			// Draw Pointers...
			foreach (Classes.IPointerGaugeAngular gp in Pointers)
				gp.Draw(p, I_Display, I_Range);

			// Draw hub...
			if (Hub.Visible)
				p.FillCircle(I_Display.CenterPoint, I_Display.HubRadius, Hub.Color);
		}
        #endregion
    }
    #endregion
}
