/*
 * A push-button style switch that flips a boolean value and shows it as a coloured indicator strip
 * beside a text caption. Left-mouse presses, mouse-up, the space key and the mouse wheel all go
 * through the Value object. Value's Changing and Changed events are relayed as this control's
 * ValueBeforeChange and ValueChanged events. MomentaryStyle decides whether a click toggles the
 * value or holds it true only while the button is pressed. Painting first places the indicator
 * using its alignment, margins and percentage height, then gives the caption the space left over.
 * Both move one pixel down-right while the switch is shown pressed.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;

using Solvonex.Classes;
using Solvonex.Types;
using Solvonex.Design;
using Solvonex.Delegates;

namespace Solvonex.Instrumentation.Standard {
	/// <summary>
	/// The license is checked in the constructor, and the property defaults are supplied through
	/// SetComponentDefaults and SetDefaults.
	/// </summary>
	[
		DefaultProperty("Name"),
		DefaultEvent("ValueChanged"),
		Description("Solvonex SwitchLed"),
		DesignerCategory("code"),
		LicenseProvider(typeof(SolvonexLicenseProviderStd)),
		ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "SwitchLed.bmp"),
		Designer(typeof(Design.SwitchLedDesigner))
	]
	public class SwitchLed : ControlBase {
		/// <summary>
		/// Holds the license granted by LicenseManager.Validate; Dispose releases it.
		/// </summary>
		private License m_License;
		private ValueBoolean m_Value;
		private string m_Text;
		private SwitchMomentaryStyle m_MomentaryStyle;
		private IndicatorSwitchLed m_Indicator;
		private UIControlSwitchLed m_UIControl;
		private TextLayoutFull m_TextLayout;
		/// <summary>
		/// Set when a mouse-wheel step changes the value, so the switch paints pressed until
		/// AnimationTimerHandler clears it.
		/// </summary>
		private bool m_ShowDown;
		/// <summary>
		/// Width in pixels of the outer border; it is also returned as SpecialOffset and enlarges
		/// the mouse hit area.
		/// </summary>
		private int m_BorderThickness;

		#region Constructors 
		public SwitchLed()
			: base() {
			// LicenseManager.Validate throws LicenseException when no license can be granted, so
			// in that case DoCreate never runs.
			m_License = LicenseManager.Validate(typeof(SwitchLed), this);
			DoCreate();
		}

		/// <summary>
		/// Both the finalizer and an explicit Dispose go through Dispose(bool), so the license is
		/// released on either path.
		/// </summary>
		~SwitchLed() {
			Dispose(false);
		}

		protected override void Dispose(bool disposing) {
			// Nulling the field means a second Dispose call skips the release.
			if (m_License != null) {
				m_License.Dispose();
				m_License = null;
			}
			base.Dispose(disposing);
		}
		#endregion
		#region Plugin 
		protected override PlugInStandard GetPlugIn() {
			return new SwitchLedEditorPlugIn();
		}

		protected override string GetPlugInTitle() {
			return "Switch Led";
		}

		/// <summary>
		/// Each sub-object is registered with AddSubClass; the Value handlers are attached here
		/// because the Value getter returns the m_Value created just above.
		/// </summary>
		protected override void CreateObjects() {
			m_Value = new ValueBoolean(); AddSubClass(m_Value);
			m_Indicator = new IndicatorSwitchLed(); AddSubClass(m_Indicator);
			m_UIControl = new UIControlSwitchLed(); AddSubClass(m_UIControl);
			m_TextLayout = new TextLayoutFull(); AddSubClass(m_TextLayout);
			Value.Changing += OnValueBeforeChange;
			Value.Changed += OnValueChanged;
		}
		#endregion


		#region Set Defaults
		/// <summary>
		/// Sets only the caption, while SetDefaults below restores the full set of defaults.
		/// </summary>
		protected override void SetComponentDefaults() {
			Text = "ON";
		}


		protected override void SetDefaults() {
			base.SetDefaults();

			Text = "ON";

			MomentaryStyle = SwitchMomentaryStyle.None;

			Indicator.Alignment = AlignmentQuadSide.Bottom;
			Indicator.Height = 20;
			Indicator.MarginOffset = 3;
			Indicator.MarginSides = 3;
			Indicator.ColorInactiveAuto = true;
			Indicator.ColorActive = Color.Lime;
			// The inactive colour is derived from the active Lime colour, and ColorInactiveAuto is
			// turned on just above.
			Indicator.ColorInactive = PaintArgs.ToOffColor(Color.Lime);
			// This goes through the BorderThickness setter, so the change in thickness is also
			// passed to DoAutoSizeSpecialOffset.
			BorderThickness = 5;
			Border.Style = BorderStyleControl.None;
			TextLayout.AlignmentVertical.Style = StringAlignment.Center;
			TextLayout.AlignmentVertical.Margin = 0.25;
			TextLayout.AlignmentHorizontal.Style = StringAlignment.Center;
			TextLayout.AlignmentHorizontal.Margin = 0.25;
			TextLayout.Trimming = StringTrimming.None;
			TextLayout.LineLimit = false;
			TextLayout.MeasureTrailingSpaces = false;
			TextLayout.NoWrap = false;
			TextLayout.NoClip = false;
			UIControl.MouseWheelEnabled = true;
			UIControl.KeyboardEnabled = true;
			UIControl.FocusRectangleShow = true;
		}
		#endregion
		#region Sizing



		protected override Size DefaultSize {
			get {
				return new Size(48, 40);
			}
		}

		protected override int SpecialOffset {
			get {
				return BorderThickness;
			}
		}
		#endregion
		#region  Events 
		
		#region ValueChanged 
		/// <summary>
		///Raises the ValueChanged event. Raised when the Value has changed.
		/// </summary>
		[
			Category("Solvonex")
		]
		public event ValueBooleanEventHandler ValueChanged;
		#endregion
		#region ValueBeforeChange 
		/// <summary>
		/// Raises the ValueBeforeChange event.
		/// </summary>
		[
			Category("Solvonex")
		]
		public event ValueBooleanEventHandler ValueBeforeChange;
		#endregion

		#endregion
		#region Value 
		/// <summary>
		/// The ShouldSerializeX/ResetX pairs follow the WinForms naming convention that the
		/// designer uses to decide persistence and the Reset menu for property X.
		/// </summary>
		private bool ShouldSerializeValue() {
			return Value.ShouldSerialize();
		}

		private void ResetValue() {
			Value.ResetToDefault();
		}
		/// <summary>Value Properties.</summary>
		[
			Category("Solvonex"),
			Description("Value Properties"),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public ValueBoolean Value
		{
			get {
				return m_Value;
			}
			set {
				// Only the boolean is copied, and m_Value stays the same object, so the event
				// subscriptions made in CreateObjects stay attached.
				m_Value.AsBoolean = value.AsBoolean;
			}
		}
		#endregion
		#region UIControl 
		private bool ShouldSerializeUIControl() {
			return UIControl.ShouldSerialize();
		}

		private void ResetUIControl() {
			UIControl.ResetToDefault();
		}
		/// <summary>
		/// Determines UIControl behavior.
		/// </summary>
		[
		Category("Solvonex"),
		Description("UIControl"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public UIControlSwitchLed UIControl {
			get {
				return m_UIControl;
			}
		}
		#endregion
		#region Indicator 
		private bool ShouldSerializeIndicator() {
			return Indicator.ShouldSerialize();
		}

		private void ResetIndicator() {
			Indicator.ResetToDefault();
		}
		[
		Category("Solvonex"),
		Description("Indicator"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public IndicatorSwitchLed Indicator {
			get {
				return m_Indicator;
			}
		}
		#endregion
		#region TextLayout 
		private bool ShouldSerializeTextLayout() {
			return TextLayout.ShouldSerialize();
		}

		private void ResetTextLayout() {
			TextLayout.ResetToDefault();
		}
		/// <summary>
		/// Determines TextLayout behavior.
		/// </summary>
		[
		Category("Solvonex"), 
		Description("TextLayout"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public TextLayoutFull TextLayout {
			get {
				return m_TextLayout;
			}
		}
		#endregion
		#region Text 
		public bool ShouldSerializeText() {
			return PropertyShouldSerialize("Text");
		}

		public void ResetText() {
			PropertyReset("Text");
		}
		/// <summary>Specifies the text for the label.</summary>
		[
		Category("Solvonex"),
		Description("Specifies the text for the label."),
		RefreshProperties(RefreshProperties.Repaint)
		]
		public override string Text {
			get {
				return m_Text;
			}
			set {
				// The default bookkeeping runs on every set, even when the text does not change.
				PropertyUpdateDefault("Text", value);
				if (this.Text != value) {
					m_Text = value;
					DoPropertyChange(this, "Text");
					// Raises the standard TextChanged event after the named property-change
					// notification.
					OnTextChanged(EventArgs.Empty);
				}
			}
		}
		#endregion
		#region BorderThickness 
		private bool ShouldSerializeBorderThickness() {
			return PropertyShouldSerialize("BorderThickness");
		}

		private void ResetBorderThickness() {
			PropertyReset("BorderThickness");
		}
		/// <summary>Determines the border thickness amount.</summary>
		[
		Category("Solvonex"),
		Description("Determines the border thickness amount."),
		RefreshProperties(RefreshProperties.Repaint)
		]
		public int BorderThickness {
			get {
				return m_BorderThickness;
			}
			set {
				PropertyUpdateDefault("BorderThickness", value);
				if (BorderThickness != value) {
					int OldValue;
					OldValue = m_BorderThickness;
					m_BorderThickness = value;
					int NewValue;
					NewValue = m_BorderThickness;
					// The autosize logic receives only the difference; for example, going from 5
					// to 8 passes 3, and going back passes -3.
					DoAutoSizeSpecialOffset(NewValue - OldValue);
					DoPropertyChange(this, "BorderThickness");
				}
			}
		}
		#endregion
		#region MomentaryStyle 
		private bool ShouldSerializeMomentaryStyle() {
			return PropertyShouldSerialize("MomentaryStyle");
		}

		private void ResetMomentaryStyle() {
			PropertyReset("MomentaryStyle");
		}
		[
		Category("Solvonex"),
		Description(""),
		RefreshProperties(RefreshProperties.Repaint)
		]
		public SwitchMomentaryStyle MomentaryStyle {
			get {
				return m_MomentaryStyle;
			}
			// None means a press and release inside the control toggles the value; Value means the
			// value is true while held and false on release.
			set {
				PropertyUpdateDefault("MomentaryStyle", value);
				if (MomentaryStyle != value) {
					m_MomentaryStyle = value;
					DoPropertyChange(this, "MomentaryStyle");
				}
			}
		}
		#endregion
		#region Methods 
		private void OnValueChanged(object sender, ValueBooleanEventArgs e) {
			if (ValueChanged != null) {
				ValueChanged(this, e);
			}
		}

		private void OnValueBeforeChange(object sender, ValueBooleanEventArgs e) {
			if (ValueBeforeChange != null) {
				ValueBeforeChange(this, e);
			}
		}

		/// <summary>
		/// A press counts only inside InnerRectangle grown by BorderThickness on each side, so an
		/// inner area at (5,5) sized 38x30 with thickness 5 gives a hit area at (0,0) sized 48x40.
		/// Focus is taken even when the press falls outside that area.
		/// </summary>
		protected override void InternalOnMouseLeft(MouseEventArgs e) {
			Rectangle MouseArea;
			MouseArea = this.InnerRectangle;
			MouseArea.Inflate(BorderThickness, BorderThickness);
			if (MouseArea.Contains(e.X, e.Y)) {
				IsMouseDown = true;
			}
			Focus();
			if (IsMouseDown && MomentaryStyle == SwitchMomentaryStyle.Value) {
				Value.AsBoolean = true;
			}
		}

		/// <summary>
		/// Nothing happens unless a press inside the hit area set IsMouseDown first.
		/// </summary>
		protected override void InternalOnMouseUp(MouseEventArgs e) {
			if (IsMouseDown) {
				IsMouseDown = false;
				Rectangle MouseArea;
				MouseArea = this.InnerRectangle;
				MouseArea.Inflate(BorderThickness, BorderThickness);

				// In None style, releasing outside the hit area cancels the toggle.
				if ((MomentaryStyle == SwitchMomentaryStyle.None) && MouseArea.Contains(e.X, e.Y)) {
					Value.AsBoolean = !Value.AsBoolean;
					return;
				}

				// In Value style the value drops back to false wherever the mouse is released.
				if (MomentaryStyle == SwitchMomentaryStyle.Value) {
					Value.AsBoolean = false;
				}
			}
		}

		/// <summary>
		/// A wheel step upward only turns the value on, and a step downward only turns it off; a
		/// step that would not change the value is ignored.
		/// </summary>
		protected override void InternalOnMouseWheel(MouseEventArgs e) {
			if (UIControl.MouseWheelEnabled) {
				if (e.Delta > 0) {
					//Up
					if (Value.AsBoolean == false) {
						// Shows the switch pressed briefly until the animation timer fires and
						// clears the flag.
						m_ShowDown = true;
						Value.AsBoolean = true;
						AnimationTimerCreate(100);
	
					}
				}
				else if (e.Delta < 0) {
					//Down
					if (Value.AsBoolean) {
						m_ShowDown = true;
						Value.AsBoolean = false;
						AnimationTimerCreate(100);
	
					}
				}
			}
		}

		protected override void InternalOnKeyDown(KeyEventArgs e) {
			if (!UIControl.KeyboardEnabled) {
				return;
			}
			// The space key only arms IsKeyDown here; the toggle waits for the key-up. Any mouse
			// press in progress is dropped.
			if (e.KeyCode == Keys.Space) {
				IsKeyDown = true;
				IsMouseDown = false;
			}
		}

		protected override void InternalOnKeyUp(KeyEventArgs e) {
			if (!UIControl.KeyboardEnabled) {
				return;
			}
			if (IsKeyDown) {
				IsKeyDown = false;
				IsMouseDown = false;

				// The keyboard toggles the value in every MomentaryStyle, including Value.
				if (e.KeyCode == Keys.Space) {
					Value.AsBoolean = !Value.AsBoolean;
				}
			}
		}
		/// <summary>
		/// The show-down flag is cleared before the base handler runs.
		/// </summary>
		protected override void AnimationTimerHandler(object sender) {
			m_ShowDown = false;
			base.AnimationTimerHandler(sender);
		}

		private int GetIndicatorPixelHeight() {
			// Indicator.Height is a percentage of the inner height in every alignment; for
			// example, 20 with an inner height of 40 gives Math.Round(8.0) = 8 pixels. For Left
			// and Right alignment this value becomes the strip's width.
			return (int)Math.Round(Indicator.Height * InnerRectangle.Height / 100.0);
		}

		private RectangleF CalcIndicatorRect(bool switchActive, RectangleF innerRectangle) {
			RectangleF Rect;
			int IndicatorPixelHeight;

			IndicatorPixelHeight = GetIndicatorPixelHeight();

			// With Bottom alignment, a 48x40 rectangle at (0,0), both margins 3 and a pixel height
			// of 8 give a rectangle at (3, 40-3-8=29) sized 42x8.
			switch (Indicator.Alignment) {
				case AlignmentQuadSide.Left:
					Rect = new RectangleF(
						innerRectangle.Left + Indicator.MarginOffset,
						innerRectangle.Top + Indicator.MarginSides,
						IndicatorPixelHeight,
						innerRectangle.Height - 2 * Indicator.MarginSides);
					break;
				case AlignmentQuadSide.Top:
					Rect = new RectangleF(
						innerRectangle.Left + Indicator.MarginSides,
						innerRectangle.Top + Indicator.MarginOffset,
						innerRectangle.Width - 2 * Indicator.MarginSides,
						IndicatorPixelHeight);
					break;
				case AlignmentQuadSide.Bottom:
					Rect = new RectangleF(
						innerRectangle.Left + Indicator.MarginSides,
						innerRectangle.Bottom - Indicator.MarginOffset - IndicatorPixelHeight,
						innerRectangle.Width - 2 * Indicator.MarginSides,
						IndicatorPixelHeight);
					break;
				// Right, and any other value, puts the strip against the right edge.
				default:
					Rect = new RectangleF(
						innerRectangle.Right - Indicator.MarginOffset - IndicatorPixelHeight,
						innerRectangle.Top + Indicator.MarginSides,
						IndicatorPixelHeight,
						innerRectangle.Height - 2 * Indicator.MarginSides);
					break;
			}

			if (switchActive) {
				Rect.Offset(1, 1);
			}

			return Rect;
		}

		/// <summary>
		/// The caption gets the part of the paint area on the side of the indicator away from the
		/// edge; in the Bottom example it runs from p.Top down to the indicator's top at 29.
		/// </summary>
		private RectangleF CalcTextRect(bool switchActive, RectangleF indicatorRectangle, PaintArgs p) {
			RectangleF Result;

			switch (Indicator.Alignment) {
				case AlignmentQuadSide.Left:
					Result = RectangleF.FromLTRB(indicatorRectangle.Right, p.Top, p.Right, p.Bottom);
					break;
				case AlignmentQuadSide.Top:
					Result = RectangleF.FromLTRB(p.Left, indicatorRectangle.Bottom, p.Right, p.Bottom);
					break;
				case AlignmentQuadSide.Bottom:
					Result = RectangleF.FromLTRB(p.Left, p.Top, p.Right, indicatorRectangle.Top);
					break;
				default:
					Result = RectangleF.FromLTRB(p.Left, p.Top, indicatorRectangle.Left, p.Bottom);
					break;
			}

			if (switchActive) {
				Result.Offset(1, 1);
			}

			return Result;
		}


		protected override void DoPaint(PaintArgs p) {
			BorderStyleControl BorderStyle;
			bool SwitchActive;

			// The pressed look comes either from the base IsDown state or from a wheel change; it
			// switches the border from Raised to TouchUp and shifts the contents one pixel.
			if (IsDown || m_ShowDown) {
				SwitchActive = true;
				BorderStyle = BorderStyleControl.TouchUp;
			}
			else {
				SwitchActive = false;
				BorderStyle = BorderStyleControl.Raised;
			}
			RectangleF IndicatorRectangle;
			IndicatorRectangle = CalcIndicatorRect(SwitchActive, p.DrawRectangle);
			RectangleF TextRectangle;
			TextRectangle = CalcTextRect(SwitchActive, IndicatorRectangle, p);

			// The caption is drawn before the indicator fill.
			TextLayout.Draw(p.Graphics, Font, p.Brush(ForeColor), Text, TextRectangle);

			Color IndicatorColor;
			IndicatorColor = Indicator.GetStateColor(Value.AsBoolean);

			PaintArgs paBackground;
			paBackground = p;
			paBackground.DrawRectangle = IndicatorRectangle;

			// The fill uses only the indicator rectangle copied into paBackground.DrawRectangle.
			p.FillRectangle(p.Brush(IndicatorColor), paBackground.DrawRectangle);

			p.DrawBorder(BorderStyleSimple.Normal, BackColor);

			// p is reset before each inflate, so the focus rectangle sits one pixel inside the
			// base area and the outer border is drawn BorderThickness pixels outside it.
			p.Reset();
			p.Inflate(-1, -1);

			if (UIControl.FocusRectangleShow && Focused) {
				p.DrawFocusRectangle(BackColor);
			}
			p.Reset();

			p.Inflate(BorderThickness, BorderThickness);
			Border.Draw(p, BorderStyle, BorderThickness, BackColor);
		}


		#endregion
	}
}
