/*
 * Builds and paints a Windows Forms linear gauge: a scale made from a range object and a display
 * object, coloured sections laid along that scale, and a collection of pointers. The constructor
 * validates a license and then creates the parts, and the display is given the range object so
 * both work on the same values. Property changes on the scale, its tick and generator parts, its
 * text formatting, the pointers or the control's font lead to an auto-size pass. That pass
 * generates the scale for the current height and sets the width from the widest scale text, the
 * margin and the pointer overlap. The first pointer's value is exposed as Value, and value events
 * of pointers reported as added are raised again by the gauge.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using System.ComponentModel.Design;
using System.Drawing.Drawing2D;

using Solvonex;
using Solvonex.Classes;
using Solvonex.Design;
using Solvonex.Delegates;
using Solvonex.Types;

using Solvonex.Licensing;

namespace Solvonex.Instrumentation.Standard
{
	[Description("GaugeLinear")]
	[DesignerCategory("code")]
	[DefaultEvent("ValueChanged")]
	[DefaultProperty("Name")]
	[Designer(typeof(GaugeLinearDesigner))]
	[ToolboxBitmap(typeof(Solvonex.Instrumentation.ToolboxBitmaps.Access), "GaugeLinear.bmp")]
	[LicenseProvider(typeof(SolvonexLicenseProviderStd))]
	public partial class GaugeLinear : ControlBase
	{
		/// <summary>
		/// License granted by LicenseManager in the constructor and released in Dispose.
		/// </summary>
		System.ComponentModel.License m_License;
		
		ScaleRangeLinear m_ScaleRange;
		IScaleRangeLinear I_Range;

		ScaleDisplayLinear m_ScaleDisplay;
		/// <summary>
		/// Interface view of m_ScaleDisplay, used for the layout, generate and draw calls during
		/// sizing and painting.
		/// </summary>
		IScaleDisplayLinear I_Display;

		PointerGaugeLinearCollection m_Pointers;
		ColorSectionCollection m_ColorSections;

		public GaugeLinear()
			: base()
		{
			// LicenseManager.Validate throws a LicenseException when no license can be granted, so
			// a failed check stops construction before DoCreate runs.
			m_License = LicenseManager.Validate(typeof(GaugeLinear), this);
			DoCreate();
		}

		~GaugeLinear()
		{
			// The finalizer passes false because it runs outside an explicit Dispose call.
			Dispose(false);
		}

		protected override void Dispose(bool disposing)
		{
			// Setting the field to null after disposing makes a second Dispose call skip the
			// license.
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}
			
			base.Dispose(disposing);
		}
		
		protected override PlugInStandard GetPlugIn()
		{
			return new GaugeLinearEditorPlugIn();
		}
		protected override string GetPlugInTitle()
		{
			return "Gauge Linear";
		}
		
		protected override void CreateObjects()
		{
			m_Pointers = new PointerGaugeLinearCollection(this);
			m_ColorSections = new ColorSectionCollection(this);

			// The range must exist before the display is created, because the display's Range is
			// set to this object below.
			m_ScaleRange = new ScaleRangeLinear();
			AddSubClass(ScaleRange);
			I_Range = ScaleRange;

			m_ScaleDisplay = new ScaleDisplayLinear();
			AddSubClass(ScaleDisplay);
			I_Display = ScaleDisplay;
			I_Display.Range = m_ScaleRange;

			// These handlers attach to and detach from the value events of pointers as the
			// collection adds or removes them.
			m_Pointers.ObjectAdded += new AddRemoveObjectEventHandler(m_Pointers_ObjectAdded);
			m_Pointers.ObjectRemoved += new AddRemoveObjectEventHandler(m_Pointers_ObjectRemoved);

		}

		protected override void SetComponentDefaults()
		{
			ColorSections.Reset();
			Pointers.Reset();
		}

		protected override void SetDefaults()
		{
			base.SetDefaults();

			// A minimum of 0 with a span of 100 and no reversal.
			ScaleRange.Min = 0.0;
			ScaleRange.Span = 100.0;
			ScaleRange.Reverse = false;
			ScaleDisplay.StartRefEnabled = false;
			ScaleDisplay.StartRefValue = 0.0;

			ScaleDisplay.Margin = 0;
			ScaleDisplay.Direction = SideDirection.Right;
			ScaleDisplay.AntiAliasEnabled = false;

			ScaleDisplay.GeneratorStyle = ScaleGeneratorStyle.Auto;
			ScaleDisplay.GeneratorAuto.DesiredIncrement = 0.0;
			ScaleDisplay.GeneratorAuto.MidIncluded = false;
			ScaleDisplay.GeneratorAuto.MinorCount = 4;
			ScaleDisplay.GeneratorAuto.MinTextSpacing = 1.0;
			ScaleDisplay.GeneratorFixed.MidIncluded = false;
			ScaleDisplay.GeneratorFixed.MinorCount = 4;
			ScaleDisplay.GeneratorFixed.MajorCount = 6;

			ScaleDisplay.TextRotation = TextRotation.Rotate0;
			ScaleDisplay.TextAlignment = StringAlignment.Near;
			ScaleDisplay.TextWidthMinAuto = false;
			ScaleDisplay.TextWidthMinValue = 0.0;

			ScaleDisplay.LineInnerVisible = false;
			ScaleDisplay.LineOuterVisible = true;

			ScaleDisplay.Visible = true;

			ScaleDisplay.TickMajor.Color = Color.Black;
			ScaleDisplay.TickMajor.Length = 10;
			ScaleDisplay.TickMajor.Thickness = 1;
			ScaleDisplay.TickMajor.Font = null;
			ScaleDisplay.TickMajor.ForeColor = Color.Empty;
			ScaleDisplay.TickMajor.TextVisible = true;
			ScaleDisplay.TickMajor.TextMargin = 2;

			ScaleDisplay.TickMid.Alignment = AlignmentStyle.Near;
			ScaleDisplay.TickMid.Color = Color.Black;
			ScaleDisplay.TickMid.Thickness = 1;
			ScaleDisplay.TickMid.Length = 5;
			ScaleDisplay.TickMid.Font = null;
			ScaleDisplay.TickMid.ForeColor = Color.Empty;
			ScaleDisplay.TickMid.TextVisible = true;
			ScaleDisplay.TickMid.TextMargin = 2;

			ScaleDisplay.TickMinor.Color = Color.Black;
			ScaleDisplay.TickMinor.Thickness = 1;
			ScaleDisplay.TickMinor.Length = 3;
			ScaleDisplay.TickMinor.Alignment = AlignmentStyle.Near;

			ScaleDisplay.TextFormatting.UnitsText = "";
			ScaleDisplay.TextFormatting.Style = TextFormatDoubleStyle.All;
			ScaleDisplay.TextFormatting.Precision = 1; 
			ScaleDisplay.TextFormatting.PrecisionStyle = PrecisionStyle.Unformatted;
			ScaleDisplay.TextFormatting.DateTimeFormat = "hh:mm:ss";
						
		}

		protected override Size DefaultSize
		{
			// The default size is 54 wide by 200 high, a narrow vertical gauge.
			get { return new Size(54, 200); }
		}
		protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
		{
			
			// No size is computed while loading; Size.Empty is returned instead.
			if (Loading) return Size.Empty;

			// A Graphics object is needed so Generate can measure the scale text; it is disposed
			// once generation is done.
			Graphics g = CreateGraphics();
			PaintArgs p = new PaintArgs(g, InnerRectangle2, Color.Empty);
			// The scale is generated along the full inner height, so the measured text widths
			// match the ticks that will be painted.
			I_Display.SetClipEnds(0, innerHeight);
			I_Display.SetBoundsEnds(0, innerHeight);
			I_Display.Generate(p);
			g.Dispose();

			// Example: MaxWidth 30 and Margin 2 give displayW 32; with a pointer overlap of 8 the
			// width is 40.
			float displayW = (float)(I_Display.MaxWidth + I_Display.Margin);
			float overlapW = (float)Pointers.GetMaxScaleOverlap(ScaleDisplay);

			float w = displayW + overlapW;				
			
			// Only the width is computed, truncated to int; the height is returned as 0.
			return new Size((int)w, 0);

		}
		protected override void ManualSizeFixup(int innerWidth, int innerHeight)
		{
			base.ManualSizeFixup(innerWidth, innerHeight);
		}
		
		/// <summary>
		/// Each scale part, each pointer and the pointer collection triggers an auto-size, because
		/// any of them can change the width needed; the base hook runs after in every case.
		/// </summary>
		protected override void PropertyChangedHook(object sender, string propertyName)
		{
			if (sender == ScaleDisplay) DoAutoSize();
			if (sender == ScaleDisplay.TextFormatting) DoAutoSize();
			if (sender == ScaleRange) DoAutoSize();
			if (sender is PointerGaugeLinear) DoAutoSize();
			if (sender == this)
			{
				// For the control itself only a font change matters here, since it changes the
				// measured text width.
				if (propertyName == "Font") DoAutoSize();
			}
			if (sender == ScaleDisplay.GeneratorFixed) DoAutoSize();
			if (sender == ScaleDisplay.GeneratorAuto) DoAutoSize();
			if (sender == ScaleDisplay.TickMid) DoAutoSize();
			if (sender == ScaleDisplay.TickMajor) DoAutoSize();
			if (sender == ScaleDisplay.TickMinor) DoAutoSize();
			if (sender == Pointers) DoAutoSize();

			base.PropertyChangedHook(sender, propertyName);
		}

		[Category("Solvonex")]
		public event ValueDoubleEventHandler ValueChanged;
		[Category("Solvonex")]
		public event ValueDoubleEventHandler ValueBeforeChange;

		bool ShouldSerializeValue()
		{
			// Value is null when there are no pointers, so this check comes before ShouldSerialize
			// is called.
			return Value != null && Value.ShouldSerialize();
		}
		void ResetValue()
		{
			if (Value != null)
				Value.ResetToDefault();
		}
		
		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public ValueDouble Value
		{
			get { if (Pointers.Count == 0) return null; else return Pointers[0].Value; }
			// With no pointers the assignment is ignored.
			set { if (Pointers.Count > 0) Pointers[0].Value = value; }
		}

		bool ShouldSerializePointers()
		{
			return Pointers.Count > 0;
		}
		void ResetPointers()
		{
			Pointers.Reset();
		}
		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PointerGaugeLinearCollection Pointers
		{
			get { return m_Pointers; }
		}

		bool ShouldSerializeColorSections()
		{
			// Colour sections are serialized even when the collection is empty.
			return true;
		}
		void ResetColorSections()
		{
			ColorSections.Reset();
		}
		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ColorSectionCollection ColorSections
		{
			get { return m_ColorSections; }
		}

		bool ShouldSerializeScaleRange()
		{
			return ScaleRange.ShouldSerialize();
		}
		void ResetScaleRange()
		{
			ScaleRange.ResetToDefault();
		}
		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ScaleRangeLinear ScaleRange { get { return m_ScaleRange; } }

		bool ShouldSerializeScaleDisplay()
		{
			return ScaleDisplay.ShouldSerialize();
		}
		void ResetScaleDisplay()
		{
			ScaleDisplay.ResetToDefault();
		}
		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ScaleDisplayLinear ScaleDisplay { get { return m_ScaleDisplay; } }
		
		/// <summary>
		/// Attaches the gauge's handlers to an added pointer's value.
		/// </summary>
		void m_Pointers_ObjectAdded(object sender, ObjectEventArgs e)
		{
			(e.Object as PointerGaugeLinear).Value.Changing += new ValueDoubleEventHandler(OnValueBeforeChange);
			(e.Object as PointerGaugeLinear).Value.Changed += new ValueDoubleEventHandler(OnValueChanged);
		}
		/// <summary>
		/// Removing with a new delegate works because C# delegates compare equal when they have the
		/// same target and method.
		/// </summary>
		void m_Pointers_ObjectRemoved(object sender, ObjectEventArgs e)
		{
			(e.Object as PointerGaugeLinear).Value.Changing -= new ValueDoubleEventHandler(OnValueBeforeChange);
			(e.Object as PointerGaugeLinear).Value.Changed -= new ValueDoubleEventHandler(OnValueChanged);
		}
		/// <summary>
		/// The pointer's event is raised again with the gauge as sender and the same arguments, and
		/// only when a handler is attached.
		/// </summary>
		void OnValueChanged(object sender, ValueDoubleEventArgs e)
		{
			if (ValueChanged != null) ValueChanged(this, e);
		}
		void OnValueBeforeChange(object sender, ValueDoubleEventArgs e)
		{
			if (ValueBeforeChange != null) ValueBeforeChange(this, e);
		}
		
		/// <summary>
		/// Draw order sets the layers: scale generation, colour bars, non-TLine pointers, the scale
		/// drawn over them, then TLine pointers on top without anti-aliasing.
		/// </summary>
		protected override void DoPaint(PaintArgs p)
		{

			p.Graphics.SmoothingMode = SmoothingMode.AntiAlias;

			int overlap = Pointers.GetMaxScaleOverlap(ScaleDisplay);

			if (ScaleDisplay.Direction == SideDirection.Right)
			{
				// With the scale facing right, its edge sits overlap plus margin from the left;
				// overlap 8 and margin 2 give 10.
				I_Display.EdgeRef = overlap + I_Display.Margin;
			}
			else
			{
				// Otherwise the edge is measured in from the right; with p.Right 54, overlap 8 and
				// margin 2 it is 44.
				I_Display.EdgeRef = (int)p.Right - overlap - I_Display.Margin;
			}

			I_Display.SetClipEnds((int)p.Top, (int)p.Bottom);
			I_Display.SetBoundsEnds((int)p.Top, (int)p.Bottom);

			I_Display.Generate(p);

			foreach (ColorSection cs in ColorSections)
			{
				// Hidden sections draw no colour bar.
				if (!cs.Visible) continue;

				I_Display.DrawColorBar(p, cs.Start, cs.Stop, cs.Color);

			}

			foreach (PointerGaugeLinear pg in Pointers)
			{
				// TLine pointers are left out of this pass and drawn last, after the scale.
				if (pg.Style == PointerStyleGauge.TLine) continue;
				((IPointerGaugeLinear)pg).Draw(p, ScaleDisplay);
			}

			I_Display.Draw(p);

			// Smoothing goes back to default before the TLine pointers, so they are drawn without
			// anti-aliasing.
			p.Graphics.SmoothingMode = SmoothingMode.Default;

			foreach (PointerGaugeLinear pg in Pointers)
			{
				if (pg.Style != PointerStyleGauge.TLine) continue;
				((IPointerGaugeLinear)pg).Draw(p, ScaleDisplay);
			}

		}
	};
	
	/// <summary>
	/// License provider named in GaugeLinear's LicenseProvider attribute; it adds no members to its
	/// base.
	/// </summary>
	public class SolvonexLicenseProviderStd : SolvonexLicenseProvider
	{
		public SolvonexLicenseProviderStd()
			: base()
		{
			
		}
	};

}
