/*
 * A vertical slider control that holds a double value, draws a linear scale beside a pointer
 * strip, and lets mouse drag, mouse wheel and keyboard change that value. CreateObjects builds the
 * value, range, display, pointer and UI-control objects, links the display to the range, and
 * forwards the value's Changing and Changed events; SetDefaults then fills in their starting
 * settings. Input handlers compute a new number, mostly pass it through the display's
 * ValueClamped, and write Value.AsDouble. Painting and auto-sizing both set the display's clip and
 * bounds ends, inset by half the pointer height, and call Generate before pixel positions are
 * used. Changes to scale objects, the pointer's Width or Style, or the control's Font trigger
 * DoAutoSize.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Security.Permissions;
using System.Runtime.CompilerServices;

using Solvonex.Classes;
using Solvonex.Delegates;
using Solvonex.Types;
using Solvonex.Design;

using Solvonex.Licensing;

namespace Solvonex.Instrumentation.Standard
{
	/// <summary>
	/// ValueChanged is the event the designer opens by default, and the license provider named here
	/// is the one LicenseManager.Validate consults in the constructor.
	/// </summary>
	[DesignerAttribute(typeof(Solvonex.Design.SliderDesigner)), DefaultEvent("ValueChanged"), LicenseProvider(typeof(SolvonexLicenseProviderStd)), Description("Slider"), DefaultProperty("Name"), DesignerCategory("code"), ToolboxBitmap(typeof(ToolboxBitmaps.Access), "Slider.bmp")]
	public class Slider : ControlBase
	{
		/// <summary>
		/// Set in the constructor and released in Dispose; setting it back to null keeps a later
		/// Dispose call from disposing it a second time.
		/// </summary>
		private License m_License = null;					// License

		/// <summary>
		/// Holds the slider's value; its Changing and Changed events are re-raised as this
		/// control's ValueBeforeChange and ValueChanged.
		/// </summary>
		private ValueDouble					m_Value;					// ValueDouble structure for value change and variable link
		private ScaleRangeLinear				m_ScaleRange;				// Scale range class
		private ScaleDisplayLinear				m_ScaleDisplay;				// Scale display class
		/// <summary>
		/// I_Display and I_Pointer refer to the same objects as m_ScaleDisplay and m_Pointer
		/// (assigned in CreateObjects) and are used for layout, clamping, pixel conversion and
		/// drawing.
		/// </summary>
		private IScaleDisplayLinear				I_Display;					// Scale display interface
		private PointerSlider				m_Pointer;					// Slider pointer
		private IPointerSlider				I_Pointer;					// IControlPointer to the m_Pointer
		private UIControlSlider				m_UIControl;				// UI interface class

		/// <summary>
		/// Captured on left mouse down so DragPerPixel can offset from the starting value on each
		/// move instead of accumulating changes.
		/// </summary>
		private double							m_MouseDownValue;			// Value at Mouse Click time

		// Constructors.
		public Slider()
		{
			// Validation happens before DoCreate, so if no license can be granted LicenseManager
			// throws a LicenseException before any sub objects are built.
			m_License = LicenseManager.Validate(typeof(Solvonex.Instrumentation.Standard.Slider), this);

			DoCreate();
		}

		// Destructor.
		~Slider()
		{
			// Called from the finalizer with false, following the dispose pattern; the license and
			// base cleanup still run.
			Dispose(false);
		}

		// Clean up resources.
		protected override void Dispose(bool disposing)
		{
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}

			base.Dispose(disposing);
		}

		// Create the plugin.
		protected override PlugInStandard GetPlugIn()
		{
			return new Solvonex.Design.SliderEditorPlugIn();
		}

		// Get the plugin title.
		protected override string GetPlugInTitle()
		{
			return "Slider";
		}

		// Create class objects.
		protected override void CreateObjects()
		{
			// Property classes
			m_Value							= new ValueDouble();
			m_ScaleRange					= new ScaleRangeLinear();
			m_ScaleDisplay					= new ScaleDisplayLinear();
			m_Pointer						= new PointerSlider();

			// Sub classes
			AddSubClass(m_Value);
			AddSubClass(m_ScaleRange);
			AddSubClass(m_ScaleDisplay);
			AddSubClass(m_Pointer);

			m_UIControl						= new UIControlSlider();
			AddSubClass(m_UIControl);

			// Link control interface
			 I_Pointer						= m_Pointer;
			 I_Display						= m_ScaleDisplay;

			// The display is handed the range object itself, so it and the ScaleRange property
			// share one instance and range edits reach the scale without copying.
			m_ScaleDisplay.Range			= m_ScaleRange;

			// Event connects
			m_Value.Changing 				+= new ValueDoubleEventHandler(OnValueBeforeChange);
			// Changing maps to ValueBeforeChange and Changed maps to ValueChanged; the handlers
			// below re-raise them with this slider as sender.
			m_Value.Changed 				+= new ValueDoubleEventHandler(OnValueChanged);
		}

		// Set default values.
		protected override void SetDefaults()
		{
			// The base defaults are applied first, and the assignments below then set the sub
			// objects' own defaults.
			base.SetDefaults();

			//--------------------
			// Scale range
			m_ScaleRange.Min				= 0;
			// Range 0 to 100 by default; with Span 100 the small key and wheel step (Span / 100)
			// is 1 and the page step (Span / 10) is 10.
			m_ScaleRange.Span				= 100;
			m_ScaleRange.Reverse			= false;

			// Scale display
			m_ScaleDisplay.TextRotation	                                    = TextRotation.Varying;
            m_ScaleDisplay.TextAlignment			                        = StringAlignment.Near;

			// With Left the scale lies left of the pointer strip, which DoPaint places at the
			// right edge of the control.
			m_ScaleDisplay.Direction										= SideDirection.Left;
			m_ScaleDisplay.AntiAliasEnabled									= false;
			m_ScaleDisplay.Margin											= 5;

			m_ScaleDisplay.TextWidthMinValue								= 0;
			m_ScaleDisplay.TextWidthMinAuto									= false;

			m_ScaleDisplay.LineInnerVisible									= false;
			m_ScaleDisplay.LineOuterVisible									= false;
			m_ScaleDisplay.Visible											= true;
			
			// The Fixed generator is selected, so the GeneratorFixed counts are in effect; the
			// GeneratorAuto values are still set for when the style is switched.
			m_ScaleDisplay.GeneratorStyle									= ScaleGeneratorStyle.Fixed;
			m_ScaleDisplay.GeneratorAuto.DesiredIncrement					= 0.0;
			m_ScaleDisplay.GeneratorAuto.MinTextSpacing						= 1.0;
			m_ScaleDisplay.GeneratorAuto.MinorCount							= 4;
			m_ScaleDisplay.GeneratorAuto.MidIncluded						= false;
			m_ScaleDisplay.GeneratorFixed.MajorCount						= 6;
			m_ScaleDisplay.GeneratorFixed.MinorCount						= 4;
			m_ScaleDisplay.GeneratorFixed.MidIncluded						= false;
			m_ScaleDisplay.StartRefEnabled									= false;
			m_ScaleDisplay.StartRefValue									= 0.0;

			m_ScaleDisplay.TickMajor.Length 								= 7;
			m_ScaleDisplay.TickMajor.Color									= Color.Black;
			m_ScaleDisplay.TickMajor.Thickness								= 1;
			m_ScaleDisplay.TickMajor.TextVisible							= true;
			m_ScaleDisplay.TickMajor.TextMargin								= 2;
			m_ScaleDisplay.TickMajor.Font									= null;
			m_ScaleDisplay.TickMajor.ForeColor								= Color.Empty;
						
			m_ScaleDisplay.TickMid.Length									= 5;
			m_ScaleDisplay.TickMid.Alignment								= AlignmentStyle.Near;
			m_ScaleDisplay.TickMid.Color									= Color.Black;
			m_ScaleDisplay.TickMid.Thickness								= 1;
			m_ScaleDisplay.TickMid.TextVisible								= true;
			m_ScaleDisplay.TickMid.TextMargin								= 2;
			m_ScaleDisplay.TickMid.Font										= null;
			m_ScaleDisplay.TickMid.ForeColor								= Color.Empty;

			m_ScaleDisplay.TickMinor.Length 								= 3;
			m_ScaleDisplay.TickMinor.Alignment								= AlignmentStyle.Near;
			m_ScaleDisplay.TickMinor.Color 									= Color.Black;
			m_ScaleDisplay.TickMinor.Thickness								= 1;

			m_ScaleDisplay.TextFormatting.Style								= TextFormatDoubleStyle.Auto;
			m_ScaleDisplay.TextFormatting.DateTimeFormat					= "hh:mm:ss";
			m_ScaleDisplay.TextFormatting.UnitsText							= "";
			m_ScaleDisplay.TextFormatting.PrecisionStyle					= PrecisionStyle.MaxDecimalPlaces;
			m_ScaleDisplay.TextFormatting.Precision							= 1;
			
			// Slider
			m_Pointer.Style													= PointerStyleSlider.Bar;
			m_Pointer.Color													= Color.Empty;
			// Width sets the pointer strip width in DoPaint; Height sets the end inset, 11 / 2 = 5
			// in integer division, keeping the scale ends 5 pixels inside the top and bottom.
			m_Pointer.Width				 									= 22;
			m_Pointer.Height			 									= 11;
			m_Pointer.TrackStyle				 							= PointerTrackStyle.SingleLine;
			m_Pointer.TrackColor				 							= Color.White;
			m_Pointer.Indicator.ColorActive 								= Color.Red;
			m_Pointer.Indicator.ColorInactive 								= Color.Black;
			m_Pointer.Indicator.ColorInactiveAuto 							= false;

			// UI Control
			m_UIControl.MouseControlStyle									= MouseControlStyleSlider.ClickToGoto;
			m_UIControl.KeyboardEnabled										= true;
			m_UIControl.FocusRectangleShow									= true;
			m_UIControl.MouseWheelEnabled									= true;
		}

		// Defines the default size of the control on the designer.
		protected override Size DefaultSize
		{
			get
			{

				return new Size(68, 203); 
			}
		}
		
		/// <summary>
		/// While Loading, Size.Empty is returned; otherwise the scale is laid out against the inner
		/// height and generated so MaxWidth reflects ticks and labels, and the width is MaxWidth
		/// plus the pointer's required width, with height returned as 0.
		/// </summary>
		protected override System.Drawing.Size CalculateAutoSize(int innerWidth, int innerHeight)
		{
			Graphics G;				// Paint events draw into this graphics
			PaintArgs e;

			if (Loading)
			{
				return Size.Empty;
			}

			// Calculate the width
			
			// Get the graphics
			G = CreateGraphics();

			// Populate the paint args
			e = new PaintArgs(G, InnerRectangle, Color.Empty);

			// Set the bounds 
			I_Display.SetClipEnds(0, innerHeight);
			// Same half-pointer inset as DoPaint uses, so the measured width matches the painted
			// layout; for innerHeight 180 and pointer Height 11 the bounds are 5 to 175.
			I_Display.SetBoundsEnds(m_Pointer.Height / 2, innerHeight - (m_Pointer.Height / 2));
			
			// Generate the scale
			I_Display.Generate(e);

			// The Graphics from CreateGraphics is only needed for Generate and is released right
			// after.
			G.Dispose();

			// Calculate the width
			return new Size(I_Display.MaxWidth + (int)I_Pointer.RequiredSize.Width, 0);
		}

		protected override void ManualSizeFixup(int innerWidth, int innerHeight)
		{
			// Ask the base class to do its work.
			base.ManualSizeFixup(innerWidth, innerHeight);
		}
		
		#region UIControl
		/// <summary>
		/// The ShouldSerializeX and ResetX pairs follow the WinForms designer naming convention,
		/// telling the designer whether to write a property and how to reset it; Value, Pointer,
		/// ScaleRange and ScaleDisplay use the same pattern below.
		/// </summary>
		private bool ShouldSerializeUIControl()
		{
			return m_UIControl.ShouldSerialize();
		}
		private void ResetUIControl()
		{
			m_UIControl.ResetToDefault();
		}
		/// <summary>
		/// Content visibility makes the designer write the object's inner properties; the property
		/// is get-only, so the instance is never replaced.
		/// </summary>
		[Category("Solvonex"), Description("UIControl properties"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public UIControlSlider UIControl
		{ 
			get
			{
				return m_UIControl; 
			}
		}
		#endregion

		// Overridden to allow for setting auto size to rebound when certain properties have changed.
		protected override void PropertyChangedHook(object sender, string propertyName)
		{
			// Do auto size if one of these sub property classes have changed.
			if ((sender == m_ScaleDisplay) ||
				(sender == m_ScaleDisplay.TextFormatting) ||
				(sender == m_ScaleRange) ||
				(sender == m_ScaleDisplay.TickMajor) ||
				(sender == m_ScaleDisplay.TickMid) ||
				(sender == m_ScaleDisplay.TickMinor) ||
				(sender == m_ScaleDisplay.GeneratorAuto) ||
				(sender == m_ScaleDisplay.GeneratorFixed)
				)
			{
				// These objects affect tick lengths, label text and label count, which change
				// MaxWidth and therefore the auto-size width.
				DoAutoSize();
			}

			// Do auto size if a property in this control changes
			if (sender == m_Pointer)
			{
				// Width and Style can change the pointer's RequiredSize, which is added into the
				// auto-size width.
				if (propertyName == "Width")
				{
					DoAutoSize();
				}

				if (propertyName == "Style")
				{
					DoAutoSize();
				}
			}

			if (sender == this)
			{
				// A font change alters label widths.
				if (propertyName == "Font")
				{
					DoAutoSize();
				}
			}

			// The base hook runs for every change, whether or not auto size was triggered.
			base.PropertyChangedHook(sender, propertyName);
		}

		#region Events
		/// <summary>
		/// Raised from m_Value's Changed event with this slider, not the value object, as sender.
		/// </summary>
		[Category("Solvonex")]
		public event ValueDoubleEventHandler ValueChanged;
		[Category("Solvonex")]
		public event ValueDoubleEventHandler ValueBeforeChange;

		#endregion

		#region Value
		private bool ShouldSerializeValue()
		{
			return m_Value.ShouldSerialize();
		}
		private void ResetValue()
		{
			m_Value.ResetToDefault();
		}
		[Category("Solvonex"), Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ValueDouble Value
		{
			get
			{
				return m_Value;
			}
			set
			{
				// Only the number is copied into the existing m_Value, so its event wiring stays;
				// the assigned ValueDouble instance is not kept.
				m_Value.AsDouble = value.AsDouble;
			}
		}
		#endregion

		#region Pointer
		private bool ShouldSerializePointer()
		{
			return m_Pointer.ShouldSerialize();
		}
		private void ResetPointer()
		{
			m_Pointer.ResetToDefault();
		}
		[Category("Solvonex"), Description("Pointer Properties."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PointerSlider Pointer
		{ 
			get
			{
				return m_Pointer; 
			}
		}
		#endregion

		#region ScaleRange
		private bool ShouldSerializeScaleRange()
		{
			return m_ScaleRange.ShouldSerialize();
		}
		private void ResetScaleRange()
		{
			m_ScaleRange.ResetToDefault();
		}
		[Category("Solvonex"), Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ScaleRangeLinear ScaleRange
		{ 
			get
			{
				return m_ScaleRange; 
			}
		}
		#endregion

		#region ScaleDisplay
		private bool ShouldSerializeScaleDisplay()
		{
			return m_ScaleDisplay.ShouldSerialize();
		}
		private void ResetScaleDisplay()
		{
			m_ScaleDisplay.ResetToDefault();
		}
		[Category("Solvonex"), Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ScaleDisplayLinear ScaleDisplay
		{ 
			get
			{
				return m_ScaleDisplay; 
			}
		}
		#endregion

		// Handles left mouse down events.
		protected override void InternalOnMouseLeft(MouseEventArgs e)
		{
			// IsMouseDown must be set before InternalOnMouseMove is called, because that method
			// returns when it is false; the call applies ClickToGoto right on press.
			IsMouseDown = true;
			
			// Get the value on mouse down
			m_MouseDownValue = Value.AsDouble;

			// Takes focus so keyboard and focus-rectangle handling apply after a click.
			Focus();
			InternalOnMouseMove(e);
		}

		// Handles mouse move events.
		protected override void InternalOnMouseMove(MouseEventArgs e)
		{
			// Nothing to do here if mouse is not down.
			if (IsMouseDown == false)
			{
				return;
			}

			// How are we controlling this
			MouseControlStyleSlider mcs = UIControl.MouseControlStyle;

			switch (mcs)
			{
				case MouseControlStyleSlider.ClickToGoto:

					Value.AsDouble = I_Display.ValueClamped(I_Display.PixelsToValue(e.Y));

					break;

				case MouseControlStyleSlider.DragPerPixel:

					// Example: PixelsSpan 180, Span 100, dragging 18 px down gives dif = 18 / 180
					// * 100 = 10, so the value becomes the start value minus 10, or plus 10 when
					// Reverse is set, since screen Y grows downward.
					int mouseDownYDif = e.Y - MouseDownY;

					double dif;

					dif = (double)mouseDownYDif / (double)I_Display.PixelsSpan;

					dif = dif * ScaleRange.Span;

					if (ScaleRange.Reverse)
					{
						Value.AsDouble = I_Display.ValueClamped(m_MouseDownValue + dif);
					}
					else
					{
						Value.AsDouble = I_Display.ValueClamped(m_MouseDownValue - dif);
					}

					break;
			}
		}

		// Handles mouse up events.
		protected override void InternalOnMouseUp(MouseEventArgs e)
		{
			if (IsMouseDown)
			{

				IsMouseDown = false;

			}
			// Clearing IsMouseDown ends any drag, and DoPaint passes this flag to the pointer
			// draw.
			IsMouseDown = false;
		}
		
		protected override bool IsInputKey(Keys keyData)
		{
			// Returning true keeps WinForms from treating these keys as navigation keys, so they
			// reach InternalOnKeyDown; keyData includes modifiers, so for example Shift+Up matches
			// no case and goes to the base.
			switch (keyData)
			{
				case Keys.Up:
					return true;

				case Keys.PageUp:
					return true;

				case Keys.PageDown:
					return true;
				
				case Keys.Home:
					return true;

				case Keys.End:
					return true;

				case Keys.Left:
					return true;

				case Keys.Right:
					return true;

				case Keys.Down:
					return true;
			}

			return base.IsInputKey(keyData);
			
		}

		// Deals with key down events:
		// 1) Increment/Decrement the current value
		protected override void InternalOnKeyDown(KeyEventArgs e)
		{
			// With keyboard control off, all keys are ignored.
			if (UIControl.KeyboardEnabled == false)
			{
				return;
			}

			// Deal with arrows
			switch (e.KeyCode)
			{
				case Keys.Left:

					// Left and Down step down, Right and Up step up, each by Span / 100, and the
					// result is passed through ValueClamped.
					Value.AsDouble = I_Display.ValueClamped(Value.AsDouble - (ScaleRange.Span / 100));

					break;

				case Keys.Right:

					Value.AsDouble = I_Display.ValueClamped(Value.AsDouble + (ScaleRange.Span / 100));

					break;

				case Keys.Up:

					Value.AsDouble = I_Display.ValueClamped(Value.AsDouble + (ScaleRange.Span / 100));

					break;

				case Keys.Down:

					Value.AsDouble = I_Display.ValueClamped(Value.AsDouble - (ScaleRange.Span / 100));

					break;

				case Keys.Home:

					// Home and End set the range ends directly, without ValueClamped.
					Value.AsDouble = ScaleRange.Min;

					break;

				case Keys.End:

					Value.AsDouble = ScaleRange.Max;

					break;
				
				case Keys.PageUp:

					// PageUp and PageDown step by Span / 10, ten times the arrow step.
					Value.AsDouble = I_Display.ValueClamped(Value.AsDouble + (ScaleRange.Span / 10));

					break;

				case Keys.PageDown:

					Value.AsDouble = I_Display.ValueClamped(Value.AsDouble - (ScaleRange.Span / 10));

					break;
			}

		}

		// Handles mouse wheel events. Shifts the value.
		protected override void InternalOnMouseWheel(MouseEventArgs e)
		{
			if (UIControl.MouseWheelEnabled == false)
			{
				return;
			}

			// Shift the value based on the mouse wheel direction.
			if (e.Delta > 0)
			{
				// Any positive Delta steps up by one Span / 100 whatever its size; zero or
				// negative Delta steps down.
				Value.AsDouble = I_Display.ValueClamped(Value.AsDouble + (ScaleRange.Span / 100));
			}
			else
			{
				Value.AsDouble = I_Display.ValueClamped(Value.AsDouble - (ScaleRange.Span / 100));
			}
		}

		// Event when value changes
		private void OnValueChanged(object sender,ValueDoubleEventArgs e)
		{
			// With no subscribers nothing is raised; otherwise the value object's event args are
			// passed on unchanged.
			if (ValueChanged != null)
			{
				ValueChanged(this, e);
			}
		}

		// Event when value is gonna change
		private void OnValueBeforeChange(object sender,ValueDoubleEventArgs e)
		{
			if (ValueBeforeChange != null)
			{
				ValueBeforeChange(this, e);
			}
		}

		// This method is used to actually draw the slider.
		protected override void DoPaint(PaintArgs p)
		{
			int edgeRef;
			Rectangle rect;

			p.Graphics.SmoothingMode = SmoothingMode.AntiAlias;

			// Clamp the value to the scale
			double displayValue		= I_Display.ValueClamped(Value.AsDouble);

			// Pointer area on the side opposite the scale direction
			if (m_ScaleDisplay.Direction == SideDirection.Right)
			{
				// With direction Right the scale lies right of the pointer strip, which sits at the
				// left edge. EdgeRef is the strip edge facing the scale, from which ticks and
				// labels are laid out.
				rect = new Rectangle(0, (int)p.Top, m_Pointer.Width, (int)p.Height);
				edgeRef = rect.Right;
			}
			else
			{
				// Example with Left direction: if p.Right is 68 and pointer Width 22, the strip
				// spans 46 to 68 and edgeRef is 46, the edge the scale is laid out from.
				rect = new Rectangle((int)p.Right - m_Pointer.Width, (int)p.Top, m_Pointer.Width, (int)p.Height);
				edgeRef = rect.Left;
			}

			// Assign bounds 
			I_Display.SetClipEnds((int)p.Top, (int)p.Bottom);
			// Example: Top 0, Bottom 203 and pointer Height 11 give bounds 5 to 198, so the
			// pointer fits at both value extremes.
			I_Display.SetBoundsEnds((int)p.Top + (m_Pointer.Height / 2), (int)p.Bottom - (m_Pointer.Height / 2));
			I_Display.EdgeRef = edgeRef;

			// Generate the scale
			I_Display.Generate(p);

			// Must follow Generate, since PixelsLow and PixelsHigh come from it; the strip is
			// widened back out by half the pointer height at each end of the scale.
			rect = Rectangle.FromLTRB(rect.Left, I_Display.PixelsLow - (m_Pointer.Height / 2), rect.Right, I_Display.PixelsHigh + (m_Pointer.Height / 2));

			// Draw graduations and text
			I_Display.Draw(p);

			// Draw the pointer
			float pointerPosition	= I_Display.ValueToPixels(displayValue);

			// The pointer is drawn at the pixel of the clamped value, with IsMouseDown and the
			// scale direction passed along.
			I_Pointer.Draw(p, rect, pointerPosition, IsMouseDown, ScaleDisplay.Direction);

			// Draw focus rectangle
			if (UIControl.FocusRectangleShow)
			{
				if (this.Focused)
				{
					p.Reset();
					p.DrawFocusRectangle(this.BackColor);
				}
			}
		}

	}
}
