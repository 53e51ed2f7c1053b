/*
 * A rotary knob control that holds a double value, draws a scale, a body and a pointer around one
 * center, and lets the mouse, keyboard and wheel change the value. CreateObjects builds the
 * sub-objects and relays the value's Changing and Changed events as the control's
 * ValueBeforeChange and ValueChanged events. SetDefaults then configures those sub-objects.
 * DoPaint lays out the scale at the body radius and draws it, and stores the center point that the
 * mouse handlers later use to turn a cursor position into an angle and then a value. Changes to
 * the body, the scale parts, the range or Font re-run auto sizing, while manual sizing searches
 * for the largest radius that fits.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Security.Permissions;
using System.Reflection;
using System.Runtime;
using Solvonex.Classes;
using Solvonex.Types;

namespace Solvonex.Instrumentation.Standard
{
	/// <summary>
	/// ValueChanged is the event the designer opens by default, and the license provider named here
	/// is what LicenseManager.Validate consults in the constructor.
	/// </summary>
	[
	DesignerCategory ( "code" ),
	Description ( "Knob" ),
	DefaultEvent ( "ValueChanged" ),
	DefaultProperty ( "Name" ),
	Designer ( typeof ( Solvonex.Design.KnobDesigner ) ),
	LicenseProvider ( typeof ( SolvonexLicenseProviderStd ) ),
	ToolboxBitmapAttribute ( typeof ( ToolboxBitmaps.Access ), @"Knob.bmp" )
	]
	public class Knob : ControlBase
	{
		#region Instance Variables

		/// <summary>
		/// Released and set to null in Dispose, so a repeated Dispose call skips it.
		/// </summary>
		private License m_License;

		private ValueDouble m_Value;
		private KnobBody m_Body;
		private PointerKnob m_Pointer;
		private ScaleRangeAngular m_ScaleRange;
		/// <summary>
		/// Interface views of the range and display objects, assigned in CreateObjects; generation,
		/// clamping and drawing go through them.
		/// </summary>
		private IScaleRangeAngular I_Range;
		private ScaleDisplayAngular m_ScaleDisplay;
		private IScaleDisplayAngular I_Display;

		private UIControlKnob m_UIControl;

		/// <summary>
		/// Scale center from the last paint; the mouse handlers measure cursor angles around it, so
		/// it stays at (0,0) until the control has painted once.
		/// </summary>
		private Point m_CenterPoint;
		/// <summary>
		/// Cursor angle from the previous press or move; incremental mode measures each move
		/// against it.
		/// </summary>
		private double m_MouseDownAngle;

		#endregion

		#region Constructors

		public Knob ()
		{
			// LicenseManager.Validate throws LicenseException when no valid license is granted, so
			// construction stops before DoCreate runs.
			m_License = LicenseManager.Validate ( typeof ( Knob ), this );
			DoCreate ();
		}
		
		~Knob ()
		{
			Dispose ( false );
		}

		protected override void Dispose ( bool disposing )
		{
			if ( m_License != null )
			{
				m_License.Dispose ();
				m_License = null;
			}
			
			base.Dispose ( disposing );
		}

		#endregion

		#region Design Time

		protected override Solvonex.Design.PlugInStandard GetPlugIn ()
		{
			return new Solvonex.Design.KnobEditorPlugIn ();
		}
		
		protected override string GetPlugInTitle ()
		{
			return "Knob";
		}

		#endregion

		#region ControlBase Overrides

		protected override void CreateObjects ()
		{
			m_Value = new ValueDouble ();
			AddSubClass ( Value );

			m_Body = new KnobBody ();
			AddSubClass ( Body );

			m_Pointer = new PointerKnob ();
			AddSubClass ( Pointer );

			m_ScaleRange = new ScaleRangeAngular ();
			AddSubClass ( ScaleRange );
			I_Range = ScaleRange;
		
			m_ScaleDisplay = new ScaleDisplayAngular ();
			AddSubClass ( ScaleDisplay );
			I_Display = ScaleDisplay;

			m_UIControl = new UIControlKnob ();
			AddSubClass ( UIControl );

			// The display gets the same range object the control uses for value/angle conversion,
			// so both must exist before this line.
			I_Display.Range = m_ScaleRange;

			// The value's own events are forwarded with the control as sender by
			// OnValueBeforeChange and OnValueChanged.
			Value.Changing += new Solvonex.Delegates.ValueDoubleEventHandler ( OnValueBeforeChange );
			Value.Changed += new Solvonex.Delegates.ValueDoubleEventHandler ( OnValueChanged );
		}
		
		protected override void SetDefaults ()
		{
			base.SetDefaults ();

			Body.EdgeWidth = 3;
			Body.Radius = 33;

			Body.Style = KnobBodyStyle.Raised;
			Body.Color = Color.Empty;

			Pointer.Color = Color.Red;
			Pointer.Margin = 5;
			Pointer.Size = 5;
			Pointer.Style = PointerStyleKnob.DotSunken;
			
			// With Min 0 and Span 100 the value runs from 0 to 100 over a 270-degree arc that
			// starts at 225 degrees; the keyboard and wheel steps below then come to 1 and 10
			// units.
			ScaleRange.AngleMin = 225;
			ScaleRange.AngleSpan = 270;
			ScaleRange.Span = 100;
         ScaleRange.Min = 0;
         ScaleRange.Reverse = false;

			ScaleDisplay.TextWidthMinValue = 0.0;
			ScaleDisplay.TextWidthMinAuto = false;
         ScaleDisplay.LineInnerVisible = false;
         ScaleDisplay.LineOuterVisible = false;
			ScaleDisplay.Visible = true;
			ScaleDisplay.TextFormatting.Precision = 1;
			
			ScaleDisplay.GeneratorAuto.DesiredIncrement = 0.0;
			ScaleDisplay.GeneratorAuto.MidIncluded = false;
			ScaleDisplay.GeneratorAuto.MinTextSpacing = 1.0;
			ScaleDisplay.GeneratorAuto.MinorCount = 4;
			
			ScaleDisplay.GeneratorFixed.MidIncluded = false;
			ScaleDisplay.GeneratorFixed.MinorCount = 4;
			ScaleDisplay.GeneratorFixed.MajorCount = 6;
			
			// Fixed generation is active, so the GeneratorFixed counts (6 major, 4 minor) shape
			// the default scale, not the GeneratorAuto settings above.
			ScaleDisplay.GeneratorStyle = ScaleGeneratorStyle.Fixed;

			ScaleDisplay.StartRefValue = 0;
			ScaleDisplay.StartRefEnabled = false;
			
			ScaleDisplay.TextAlignment = StringAlignmentAngular.Radial;
			ScaleDisplay.Margin = 2;

			ScaleDisplay.TickMid.Alignment = AlignmentStyle.Inside;
			ScaleDisplay.TickMid.Color = Color.Black;
			ScaleDisplay.TickMid.ForeColor = Color.Empty;
			ScaleDisplay.TickMid.Length = 5;
			ScaleDisplay.TickMid.TextMargin = 2;
			ScaleDisplay.TickMid.TextVisible = true;
			ScaleDisplay.TickMid.Thickness = 1;

			ScaleDisplay.TickMajor.Color = Color.Black;
			ScaleDisplay.TickMajor.ForeColor = Color.Empty;
			ScaleDisplay.TickMajor.Length = 12;
			ScaleDisplay.TickMajor.TextMargin = 0;
			ScaleDisplay.TickMajor.TextVisible = true;
			ScaleDisplay.TickMajor.Thickness = 1;
			ScaleDisplay.TickMajor.Font = null;
			
			ScaleDisplay.TickMinor.Alignment = AlignmentStyle.Center;
			ScaleDisplay.TickMinor.Color = Color.Black;
			ScaleDisplay.TickMinor.Length = 3;
			ScaleDisplay.TickMinor.Thickness = 1;
			ScaleDisplay.TickMid.Font = null;

			ScaleDisplay.TextFormatting.DateTimeFormat = "hh:mm:ss";
			ScaleDisplay.TextFormatting.Style = TextFormatDoubleStyle.AllWithUnits;
			ScaleDisplay.TextFormatting.UnitsText = "";
			
			ScaleDisplay.TextFormatting.PrecisionStyle = PrecisionStyle.Fixed;

			UIControl.FocusRectangleShow = true;
			UIControl.KeyboardEnabled = true;
			UIControl.MouseControlStyle = MouseControlStyleKnob.DragToDestination;
			UIControl.MouseWheelEnabled = true;
		}
		
		protected override Size DefaultSize
		{
			get
			{
				return new Size ( 153, 117 );
			}
		}

		protected override Size CalculateAutoSize ( int innerWidth, int innerHeight )
		{
			// During loading no graphics-based layout is attempted, and an empty size is returned.
			if ( Loading )
			{
				return Size.Empty;
			}

			using ( Graphics g = CreateGraphics () )
			{
				PaintArgs args = new PaintArgs ( g, InnerRectangle, Color.Empty );
				
				// The scale is laid out at the body radius around the middle of the inner area,
				// and its RequiredSize becomes the auto size.
				I_Display.CenterPoint = new Point ( innerWidth / 2, innerHeight / 2 );
				I_Display.Radius = Body.Radius;
				
				I_Display.Generate ( args );
			}

			return I_Display.RequiredSize;
		}

		/// <summary>
		/// Tries radii 0, 1, 2, … and keeps the last one whose laid-out scale still fits strictly
		/// inside the inner area; for example, if radius 30 first reaches the inner height,
		/// Body.Radius becomes 29. If nothing fits, or the width is not positive, the radius is 0.
		/// </summary>
		protected override void ManualSizeFixup ( int innerWidth, int innerHeight )
		{
			using ( Graphics g = CreateGraphics () )
			{
				PaintArgs args = new PaintArgs ( g, InnerRectangle, Color.Empty );
				
				I_Display.CenterPoint = new Point ( innerWidth / 2, innerHeight / 2 );
				I_Display.Radius = Body.Radius;
				I_Display.Generate ( args );

				Size size = I_Display.RequiredSize;
				int radius = 0;

				for ( int i = 0; i < innerWidth; i++ )
				{
					I_Display.CenterPoint = new Point ( innerWidth / 2, innerHeight / 2 );
					I_Display.Radius = i;
					I_Display.Generate ( args );

					size = I_Display.RequiredSize;
					
					if ( size.Width >= innerWidth || size.Height >= innerHeight )
					{
						break;
					}

					radius = i;
				}

				Body.Radius = radius;
			}
			
			base.ManualSizeFixup ( innerWidth, innerHeight );
		}

		/// <summary>
		/// Any property change on the body, the scale display or its generators, formatting and
		/// ticks, the range, or the control's Font re-runs auto sizing.
		/// </summary>
		protected override void PropertyChangedHook ( object sender, string propertyName )
		{
			if ( sender == Body )
			{
				DoAutoSize ();
			}
			
			if ( sender == ScaleDisplay )
			{
				DoAutoSize ();
			}
			
			if ( sender == ScaleDisplay.GeneratorAuto )
			{
				DoAutoSize ();
			}
			
			if ( sender == ScaleDisplay.GeneratorFixed )
			{
				DoAutoSize ();
			}
			
			if ( sender == ScaleDisplay.TextFormatting )
			{
				DoAutoSize ();
			}
			
			if ( sender == ScaleDisplay.TickMajor )
			{
				DoAutoSize ();
			}
			
			if ( sender == ScaleDisplay.TickMid )
			{
				DoAutoSize ();
			}
			
			if ( sender == ScaleDisplay.TickMinor )
			{
				DoAutoSize ();
			}
			
			if ( sender == ScaleRange )
			{
				DoAutoSize ();
			}
			
			if ( sender == this && propertyName == "Font" )
			{
				DoAutoSize ();
			}
			
			base.PropertyChangedHook ( sender, propertyName );
		}
		
		#endregion

		#region Properties

		/// <summary>
		/// The designer finds these ShouldSerialize/Reset pairs by name and defers to each
		/// sub-object's own serialize and reset logic.
		/// </summary>
		bool ShouldSerializeValue ()
 		{
 			return ( ( ISubClassBase ) Value ).ShouldSerialize ();
 		}
 
 		void ResetValue ()
 		{
 			( ( ISubClassBase ) Value ).ResetToDefault ();
 		}

		[ DesignerSerializationVisibility ( DesignerSerializationVisibility.Content ) ]
		[ Category ( "Solvonex" ), Description ( "" ) ]
		public ValueDouble Value
		{
			get { return m_Value; }
			// Only the number is copied into the existing ValueDouble, so the control keeps its
			// own instance and the event handlers wired to it.
			set { m_Value.AsDouble = value.AsDouble; }
		}

		bool ShouldSerializeBody ()
 		{
 			return ( ( ISubClassBase ) Body ).ShouldSerialize ();
 		}
 
 		void ResetBody ()
 		{
 			( ( ISubClassBase ) Body ).ResetToDefault ();
 		}

		[ DesignerSerializationVisibility ( DesignerSerializationVisibility.Content ) ]
		[ Category ( "Solvonex" ), Description ( "Body properties" ) ]
		public KnobBody Body
		{
			get { return m_Body; }
		}

		bool ShouldSerializePointer ()
 		{
 			return ( ( ISubClassBase ) Pointer ).ShouldSerialize ();
 		}
 
 		void ResetPointer ()
 		{
 			( ( ISubClassBase ) Pointer ).ResetToDefault ();
 		}

		[ DesignerSerializationVisibility ( DesignerSerializationVisibility.Content ) ]
		[ Category ( "Solvonex" ), Description ( "Pointer properties" ) ]
		public PointerKnob Pointer
		{
			get { return m_Pointer; }
		}

		bool ShouldSerializeScaleRange ()
 		{
 			return ( ( ISubClassBase ) ScaleRange ).ShouldSerialize ();
 		}
 
 		void ResetScaleRange ()
 		{
 			( ( ISubClassBase ) ScaleRange ).ResetToDefault ();
 		}

		[ DesignerSerializationVisibility ( DesignerSerializationVisibility.Content ) ]
		[ Category ( "Solvonex" ), Description ( "" ) ]
		public ScaleRangeAngular ScaleRange
		{
			get { return m_ScaleRange; }
		}

		bool ShouldSerializeScaleDisplay ()
 		{
 			return ( ( ISubClassBase ) ScaleDisplay ).ShouldSerialize ();
 		}
 
 		void ResetScaleDisplay ()
 		{
 			( ( ISubClassBase ) ScaleDisplay ).ResetToDefault ();
 		}

		[ DesignerSerializationVisibility ( DesignerSerializationVisibility.Content ) ]
		[ Category ( "Solvonex" ), Description ( "" ) ]
		public ScaleDisplayAngular ScaleDisplay
		{
			get { return m_ScaleDisplay; }
		}

		bool ShouldSerializeUIControl ()
 		{
 			return ( ( ISubClassBase ) UIControl ).ShouldSerialize ();
 		}
 
 		void ResetUIControl ()
 		{
 			( ( ISubClassBase ) UIControl ).ResetToDefault ();
 		}

		[ DesignerSerializationVisibility ( DesignerSerializationVisibility.Content ) ]
		[ Category ( "Solvonex" ), Description ( "UIControl properties" ) ]
		public UIControlKnob UIControl
		{
			get { return m_UIControl; }
		}

		#endregion
		
		#region Events

		[ Category ( "Solvonex" ) ]
		public event Solvonex.Delegates.ValueDoubleEventHandler ValueChanged;
		
		[ Category ( "Solvonex" ) ]
		public event Solvonex.Delegates.ValueDoubleEventHandler ValueBeforeChange;

		#endregion

		#region Operations

		/// <summary>
		/// Converts the cursor's angle around the last painted center to a value and clamps it to
		/// the scale.
		/// </summary>
		private double MouseToValue ( MouseEventArgs e )
		{
			double angle = Math2.PointToAngle ( m_CenterPoint, e.X, e.Y );
			double value = ScaleRange.AngleToValue ( ( float ) angle );
			
			value = I_Display.ValueClamped ( value );
			
			return value;
		}

		#endregion

		#region Inherited Methods

		protected override void InternalOnMouseLeft ( MouseEventArgs e )
		{
			// Focus is taken so that later key presses reach InternalOnKeyDown.
			IsMouseDown = true;
			Focus ();

			// The reference angle is set before the move handler runs, so in incremental mode the
			// press alone sweeps zero degrees and leaves the value where it was.
			m_MouseDownAngle = Math2.PointToAngle ( m_CenterPoint, e.X, e.Y );
			
			// Running the move handler at once makes DragToDestination jump the value to the
			// pressed point.
			InternalOnMouseMove ( e );
		}

		protected override void InternalOnMouseMove ( MouseEventArgs e )
		{
			if ( IsMouseDown == false )
			{
				return;
			}
			
			switch ( UIControl.MouseControlStyle )
			{
				case MouseControlStyleKnob.DragToDestination:
				{
 					Value.AsDouble = MouseToValue ( e );
					break;
				}
				
				case MouseControlStyleKnob.IncrementalAngle:
				{
					double x = Math2.PointToAngle ( m_CenterPoint, e.X, e.Y );
					// Sweep since the last event; results beyond ±200 degrees are taken as a
					// crossing of the 0/360 seam, e.g. previous 350 and current 10 give 340,
					// corrected to −20.
					double angle = m_MouseDownAngle - x;
					
					if ( angle > 200.0 )
					{
						angle -= 360.0;
					}
					
					if ( angle < -200.0 )
					{
						angle += 360.0;
					}
					
					// The sweep is applied to the current value's angle rather than to the cursor
					// angle, so the knob turns by the same amount as the mouse wherever the press
					// began.
					double angleB = ScaleRange.ValueToAngle ( Value.AsDouble );
					double angleD = angleB - angle;
					
					double value = ScaleRange.AngleToValue ( angleD );

					Value.AsDouble = I_Display.ValueClamped ( value );
					// The reference moves forward so the next event measures only its own sweep.
					m_MouseDownAngle = x;
					break;
				}
			}
		}

		protected override void InternalOnMouseUp ( MouseEventArgs e )
		{
			IsMouseDown = false;
		}
		
		/// <summary>
		/// Arrows, Home/End and PageDown/PageUp (Next/Prior) are claimed as input keys so they
		/// reach the key-down handler.
		/// </summary>
		protected override bool IsInputKey ( System.Windows.Forms.Keys keyData )
		{
			switch ( keyData )
			{
				case Keys.Down:
					return true;
					
				case Keys.End:
					return true;
					
				case Keys.Home:
					return true;
					
				case Keys.Left:
					return true;
					
				case Keys.Next:
					return true;
					
				case Keys.Prior:
					return true;
					
				case Keys.Right:
					return true;
					
				case Keys.Up:
					return true;
			}
			
			return base.IsInputKey ( keyData );
		}

		protected override void InternalOnKeyDown ( KeyEventArgs e )
		{
			if ( UIControl.KeyboardEnabled == false )
			{
				return;
			}
			
			switch ( e.KeyCode )
			{
				case Keys.Down:
				{
					IsKeyDown = true;
					// Down and Left step by −1% of the span, Up and Right by +1%, Next by −10% and
					// Prior by +10%, each clamped; Home and End assign Min and Max directly.
					Value.AsDouble = I_Display.ValueClamped ( Value.AsDouble - ( ScaleRange.Span / 100.0 ) );
					break;
				}
				
				case Keys.End:
				{
					IsKeyDown = true;
					Value.AsDouble = ScaleRange.Max;
					break;
				}
				
				case Keys.Home:
				{
					IsKeyDown = true;
					Value.AsDouble = ScaleRange.Min;
					break;
				}
				
				case Keys.Left:
				{
					IsKeyDown = true;
					Value.AsDouble = I_Display.ValueClamped ( Value.AsDouble - ( ScaleRange.Span / 100.0 ) );
					break;
				}
				
				case Keys.Next:
				{
					IsKeyDown = true;
					Value.AsDouble = I_Display.ValueClamped ( Value.AsDouble - ( ScaleRange.Span / 10.0 ) );
					break;
				}
				
				case Keys.Prior:
				{
					IsKeyDown = true;
					Value.AsDouble = I_Display.ValueClamped ( Value.AsDouble + ( ScaleRange.Span / 10.0 ) );
					break;
				}
				
				case Keys.Right:
				{
					IsKeyDown = true;
					Value.AsDouble = I_Display.ValueClamped ( Value.AsDouble + ( ScaleRange.Span / 100.0 ) );
					break;
				}

				case Keys.Up:
				{
					IsKeyDown = true;
					Value.AsDouble = I_Display.ValueClamped ( Value.AsDouble + ( ScaleRange.Span / 100.0 ) );
					break;
				}
			}
		}
		
		/// <summary>
		/// Only the sign of Delta is used: one 1% step per event whatever its size, and a Delta of
		/// 0 steps down.
		/// </summary>
		protected override void InternalOnMouseWheel ( MouseEventArgs e )
		{
			bool bHandled = UIControl.MouseWheelEnabled;

			if ( bHandled == true )
			{
				if ( e.Delta > 0 )
				{
					Value.AsDouble = I_Display.ValueClamped ( Value.AsDouble + ( ScaleRange.Span / 100.0 ) );
				}
				else
				{
					Value.AsDouble = I_Display.ValueClamped ( Value.AsDouble - ( ScaleRange.Span / 100.0 ) );
				}
			}
		}

		protected override void InternalOnKeyUp ( KeyEventArgs e )
		{
			// Releasing any key also clears IsMouseDown, so a drag in progress stops following the
			// mouse until the next press.
			IsKeyDown = false;
			IsMouseDown = false;
		}

		private void OnValueChanged ( object sender, ValueDoubleEventArgs e )
		{
			if ( ValueChanged != null )
			{
				// Re-raised with the knob as sender rather than the ValueDouble.
				ValueChanged ( this, e );
			}
		}
		
		private void OnValueBeforeChange ( object sender, ValueDoubleEventArgs e )
		{
			if ( ValueBeforeChange != null )
			{
				ValueBeforeChange ( this, e );
			}
		}

		protected override void DoPaint ( PaintArgs p )
		{
			p.Graphics.SmoothingMode = SmoothingMode.AntiAlias;

			Point cp = p.CenterPoint;
			// The pointer angle comes from the clamped value, so a value outside the range puts
			// the pointer at the scale's end.
			double angle = I_Range.ValueToAngle ( I_Display.ValueClamped ( Value.AsDouble ) );
			StringAlignmentAngular alignment = ScaleDisplay.TextAlignment;

			// Text anti-aliasing is switched on only for Spiral and TextOrientation alignments.
			if ( alignment == StringAlignmentAngular.Spiral || ScaleDisplay.TextAlignment == StringAlignmentAngular.TextOrientation )
			{
				p.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
			}

			I_Display.CenterPoint = cp;
			I_Display.Radius = Body.Radius;
			I_Display.HubRadius = 0.0f;
			
			// The scale must be generated before it is drawn; the body is then painted over it and
			// the pointer last, at the body's edge radius.
			I_Display.Generate ( p );

			I_Display.Draw ( p );
			
			( ( IKnobBody ) Body ).Draw ( p, I_Display.CenterPoint, IsDown );

			( ( IPointerKnob ) Pointer ).Draw ( p, I_Display.CenterPoint, angle, ( ( IKnobBody ) Body ).RadiusEdge );

			p.Reset ();
			
			// Saved for the mouse handlers, which run between paints.
			m_CenterPoint = I_Display.CenterPoint;

			if ( UIControl.FocusRectangleShow && Focused )
			{
				// The args are reset again before drawing the focus rectangle in the back color.
				p.Reset ();
				
				p.DrawFocusRectangle ( BackColor );
			}
		}
		
		#endregion
	}
}
