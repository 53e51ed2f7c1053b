/*
 * A WinForms instrument control that shows a knob turning between two or three labelled positions,
 * whose selected index (0 to 1, or 0 to 2) is held in an integer value object. After the
 * constructor checks the licence, the control builds its panel, pointer, UI-control and value
 * sub-objects, and re-raises the value's change events with itself as sender. DoPaint draws the
 * labels and the knob and records the knob centre, which the mouse handlers read, so mouse angles
 * are only meaningful after a paint. Label clicks, knob dragging, keys and the mouse wheel all end
 * in ChangeIndex, which clamps the new index to the range allowed by the position count.
 */
namespace Solvonex.Instrumentation.Standard
{
	using System;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Drawing.Imaging;
	using System.Reflection;
	using System.Windows.Forms.Design;
	using System.Diagnostics;
	using ToolboxBitmaps = Solvonex.Instrumentation.ToolboxBitmaps;
	using Solvonex.Classes;
	using Solvonex.Delegates;
	using Solvonex.Design;
	using Solvonex.Types;

	/// <summary>
	/// Switch Panel.
	/// </summary>
	[DesignerCategory("code")]
	[DesignerAttribute(typeof(SwitchPanelDesigner))]
	[DescriptionAttribute("SwitchPanel")]
	[DefaultEvent("ValueChanged")]
	[DefaultProperty("Name")]
	[ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "SwitchPanel.bmp")]
	[LicenseProviderAttribute(typeof(SolvonexLicenseProviderStd))]
	public class SwitchPanel : ControlBase
	{
		/// <summary>
		/// Licence granted by LicenseManager for this instance, held until Dispose releases it.
		/// </summary>
		private	License m_License = null;

		private	SwitchPanelPanel		m_Panel;
		private	PointerSwitchPanel		m_Pointer;
		private UIControlSwitchPanel	m_UIControl;

		private ValueInteger		m_Value;

		private float m_AAngleDelta;
		/// <summary>
		/// Set only in DoPaint; until the first paint it is (0,0), so drag angles are measured from
		/// the control's corner.
		/// </summary>
		private Point m_PointerCenterPoint;
		/// <summary>
		/// Reference angle for dragging. It is set on mouse press and moved forward after each
		/// step, so each further 30 degrees of drag gives one more step.
		/// </summary>
		private float m_MouseDownAngle;

		/// <summary>
		/// Initialization of properties.
		/// </summary>
		public SwitchPanel()
		{	
			// LicenseManager.Validate throws when no valid licence is found, so construction stops
			// before any sub-object is created.
			m_License = LicenseManager.Validate(typeof(SwitchPanel), this);				

			DoCreate();
		}

		/// <summary>
		/// Clean up resources.
		/// </summary>
		~SwitchPanel()
		{
			Dispose(false);
		}		

		/// <summary>
		/// Clean up resources.
		/// </summary>
		protected override void Dispose(bool disposing)
		{                      
			// Nulling the licence after disposing it means a later call, such as the finalizer
			// after an explicit Dispose, does not dispose it twice.
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Gets the plugin editor for this object.
		/// </summary>
		protected override PlugInStandard GetPlugIn()
		{
			return new SwitchPanelEditorPlugIn();
		}

		/// <summary>
		/// Gets the title of the plugin editor session.
		/// </summary>
		protected override string GetPlugInTitle()
		{
			return "Switch Panel";
		}

		protected override void CreateObjects()
		{
			m_Panel = new SwitchPanelPanel(); AddSubClass(m_Panel);
			m_Pointer = new PointerSwitchPanel(); AddSubClass(m_Pointer);
			m_UIControl = new UIControlSwitchPanel(); AddSubClass(m_UIControl);
			m_Value = new ValueInteger(); AddSubClass(m_Value);
			// These handlers forward the value's events to this control's own ValueBeforeChange
			// and ValueChanged subscribers.
			m_Value.Changing += OnValueBeforeChange;
			m_Value.Changed += OnValueChanged;
		}

		/// <summary>
		/// Set default values.
		/// </summary>
		protected override void SetDefaults()
		{
			// Base defaults are applied first so the switch-specific values below override them.
			base.SetDefaults();			

			Panel.PositionText1 = "On";
			Panel.PositionText2 = "Off";
			Panel.PositionText3 = "Auto";
			// With three positions, the third label is also clickable and reachable by keys; with
			// two, ChangeIndex caps the index at 1.
			Panel.PositionCount = 3;
			Panel.MarginSides = 2;
			Panel.DrawOutline = true;
			Panel.BackColor = Color.Black;
			Pointer.BackColor = Color.Gray;
			Pointer.HandleColor = Color.Yellow;
			Pointer.EdgeWidth = 6;
			Pointer.HandleWidth = 8;
			Panel.ForeColorActive = Color.Aqua;
			Panel.ForeColorInactive = Color.White;
			Panel.FontActive = null;
			Panel.FontInactive = null;
			Panel.MarginTop = 0.25;
			Panel.MarginRow = 0.25;
			Panel.MarginCol = 2;
			Panel.MarginBottom = 0.25;
			Pointer.Margin = 8;
			Pointer.EdgeColor = Color.WhiteSmoke;
			UIControl.MouseControlStyle = MouseControlStyleSwitchPanel.ClickLabel;
			UIControl.KeyboardEnabled = true;
			UIControl.FocusRectangleShow = true;
			UIControl.MouseWheelEnabled = true;					
		}

		/// <summary>
		/// Gets the default size of this object.
		/// </summary>
		protected override Size DefaultSize
		{
			get
			{
				return new Size(81, 116);			
			}
		}

		/// <summary>
		/// Calculates the autosize values for this object.
		/// </summary>
		protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
		{		
			// While loading, no size is computed and Size.Empty is returned.
			if (Loading) return Size.Empty;
			
			Graphics g = CreateGraphics();			
			PaintArgs PA = new PaintArgs(g, InnerRectangle, Color.Empty);
			SizeF requiredSize = Panel.GetRequiredSize(PA);	
			g.Dispose();
			// The height adds a square as wide as the label panel below it for the knob. For
			// example, a required size of 81 by 35 gives 81 by 116, which is the default size.
			return new Size((int)requiredSize.Width, (int)(requiredSize.Height + requiredSize.Width));						
		}

		/// <summary>
		/// Hook for property changed event.
		/// </summary>
		protected override void PropertyChangedHook(object sender, string propertyName)
		{
			// Changes to the panel, the pointer or this control's font can change the required
			// label size, so the autosize is recomputed.
			if (sender == Panel) DoAutoSize();
			else if (sender == Pointer) DoAutoSize();
			else if (sender == this && propertyName == "Font") DoAutoSize();			
			
			base.PropertyChangedHook(sender, propertyName);
		}

		#region Events

		/// <summary />
		[CategoryAttribute("Solvonex")]
		public event ValueIntegerEventHandler ValueChanged;

		/// <summary />
		[CategoryAttribute("Solvonex")]
		public event ValueIntegerEventHandler ValueBeforeChange;

		#endregion
		
		#region Class Properties

		/// <summary />
		private bool ShouldSerializeValue() { return ((ISubClassBase)m_Value).ShouldSerialize(); }
		/// <summary />
		private void ResetValue() { ((ISubClassBase)m_Value).ResetToDefault(); }
		/// <summary>
		/// Value.
		/// </summary>
		[DescriptionAttribute("")]
		[DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)]
		[CategoryAttribute("Solvonex")]
		public ValueInteger	Value
		{
			get { return m_Value; }
			// Only the integer is copied, so the control keeps its own value object and the event
			// handlers attached to it.
			set { m_Value.AsInteger = value.AsInteger;	}
		}

		/// <summary />
		private bool ShouldSerializePanel() { return ((ISubClassBase)m_Panel).ShouldSerialize();	}
		/// <summary />
		private void ResetPanel() { ((ISubClassBase)m_Panel).ResetToDefault(); }
		/// <summary>
		/// Panel features.
		/// </summary>
		[CategoryAttribute("Solvonex")]
		[DescriptionAttribute("")]
		[DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)]
		public SwitchPanelPanel	Panel
		{
			get { return m_Panel; }
		}
																		
		/// <summary />
		private bool ShouldSerializePointer() { return ((ISubClassBase)m_Pointer).ShouldSerialize();	}
		/// <summary />
		private void ResetPointer() { ((ISubClassBase)m_Pointer).ResetToDefault(); }
		/// <summary>
		/// Pointer properties.
		/// </summary>
		[DescriptionAttribute("")]
		[DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)]
		[CategoryAttribute("Solvonex")]
		public PointerSwitchPanel	Pointer
		{
			get { return m_Pointer; }
		}
		
		/// <summary />
		private bool ShouldSerializeUIControl() { return ((ISubClassBase)m_UIControl).ShouldSerialize(); }
		/// <summary />
		private void ResetUIControl() { ((ISubClassBase)m_UIControl).ResetToDefault(); }
		/// <summary>
		/// Controls properties.
		/// </summary>
		[CategoryAttribute("Solvonex")]
		[DescriptionAttribute("UIControl properties")]
		[DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)]
		public UIControlSwitchPanel UIControl
		{
			get { return m_UIControl; }
		}
				
		#endregion

		private float GetMouseAngle(MouseEventArgs e)
		{
			// Screen Y grows downward, so dy is flipped to make up positive before atan2.
			double dx = e.X - m_PointerCenterPoint.X;
			double dy = m_PointerCenterPoint.Y - e.Y; // switch for true compass heading
			// Atan2 measures counter-clockwise from the right; subtracting from 90 gives a
			// clockwise angle from straight up. In degrees, a point straight above the centre
			// gives 0 and a point to its right gives 90.
			return (90 - (float)Math2.ToAngle(Math.Atan2(dy, dx)));
		}

		#region UI Hooks

		/// <summary>
		/// Hook for OnMouseDown.		
		/// </summary>
		protected override void InternalOnMouseLeft(MouseEventArgs e)
		{
			// The flag lets InternalOnMouseMove act until the button is released.
			IsMouseDown = true;
			// Taking focus here lets the keyboard handlers and the focus rectangle apply after a
			// click.
			Focus();

			m_MouseDownAngle = GetMouseAngle(e);
						
			if (UIControl.MouseControlStyle == MouseControlStyleSwitchPanel.ClickLabel || UIControl.MouseControlStyle == MouseControlStyleSwitchPanel.All)			
			{
				// Label rectangles map to indexes 0, 1 and 2 in order. The third is tested only
				// when three positions are shown.
				if (Panel.PositionClickRect1.Contains(e.X, e.Y))
				{
					Value.AsInteger = 0;
				}
				else
				{
					if (Panel.PositionClickRect2.Contains(e.X, e.Y))
					{
						Value.AsInteger = 1;
					}
					else
					{
						if (Panel.PositionCount == 3 && Panel.PositionClickRect3.Contains(e.X, e.Y))
						{
							Value.AsInteger = 2;
						}
					}
				}
			}
			// The press is also treated as the start of a drag. Because the reference angle was
			// just recorded, the angle difference is 0 here and the index does not change.
			InternalOnMouseMove(e);
		}

		/// <summary>
		/// Hook for OnMouseMove.		
		/// </summary>
		protected override void InternalOnMouseMove(MouseEventArgs e)
		{			
			if (IsMouseDown == false) return;

			// Every style except ClickLabel lets a drag rotate the knob.
			if (UIControl.MouseControlStyle != MouseControlStyleSwitchPanel.ClickLabel)
			{
				float mouseAngle = GetMouseAngle(e);
				float aAngle = mouseAngle - m_MouseDownAngle;
				// For example, pressing at 0 degrees and dragging to 35 steps the index up and
				// moves the reference to 35, so the next step needs 65.
				if (aAngle > 30)
				{
					ChangeIndex(Value.AsInteger + 1); 
                    m_MouseDownAngle = mouseAngle;
				}
				else if (aAngle < -30)
				{
					ChangeIndex(Value.AsInteger - 1);
                    m_MouseDownAngle = mouseAngle;
				}
			}						
		}

		/// <summary>
		/// Hook for OnMouseUp.		
		/// </summary>
		protected override void InternalOnMouseUp(MouseEventArgs e)
		{
			IsMouseDown = false;
		}

		/// <summary>
		/// Hook for OnIsInputKey.		
		/// </summary>
		protected override bool IsInputKey(Keys keyData)
		{
			// Declaring these keys as input keys sends them to the key-down handler instead of
			// letting the form use them for focus navigation.
			switch (keyData)
			{
				case Keys.Up:
					return true;
				case Keys.Left:
					return true;
				case Keys.PageUp:
					return true;
				case Keys.PageDown:
					return true;
				case Keys.End:
					return true;
				case Keys.Home:
					return true;
				case Keys.Down:
					return true;
				case Keys.Right:
					return true;
				default:
					return base.IsInputKey(keyData);
			}
		}

		/// <summary>
		/// Clamps to 0..1 when there are two positions, and to 0..2 for any other count. For
		/// example, 3 becomes 1 with two positions and -1 becomes 0.
		/// </summary>
		private void ChangeIndex(int value)
		{
			int max;

			if (Panel.PositionCount == 2)
			{
				max = 1;
			}
			else
			{
				max = 2;
			}

			if (value < 0)
			{
				value = 0;
			}
			if (value > max)
			{
				value = max;
			}
			Value.AsInteger = value;
		}

		/// <summary>
		/// Hook for OnKeyDown.		
		/// </summary>
		protected override void InternalOnKeyDown(KeyEventArgs e)
		{			
			if (UIControl.KeyboardEnabled == false) return;

			// The index is read once and worked on as a local copy, so the value is set only once,
			// through ChangeIndex.
			int value = Value.AsInteger; // force atomic operation

			switch (e.KeyCode)
			{              
				case Keys.PageUp:
					// PageUp moves two steps, then clamping applies: from 0 it goes to 2 with
					// three positions or to 1 with two.
					value += 2;
					break;                
				case Keys.Down:
					value--;
					break;
				case Keys.Left:
					value = value - 1;
					break;
				case Keys.PageDown:
					value = 0;
					break;
				case Keys.Right:
					value += 1;
					break;                
				case Keys.End:
					// End always asks for 2, which ChangeIndex lowers to 1 when there are two
					// positions.
					value = 2;
					break;
				case Keys.Home:
					value = 0;
					break;                                                                                     
				case Keys.Up:
					value++;
					break;                                                                                     				
				// Other keys return here and leave the value unchanged.
				default:					
					return;
			}
			ChangeIndex(value);
		}

		/// <summary>
		/// Hook for OnMouseWheel.		
		/// </summary>
		protected override void InternalOnMouseWheel(MouseEventArgs e)
		{
			if (UIControl.MouseWheelEnabled == false) return;

			int value = Value.AsInteger;
			// Any positive delta steps up one position. A zero or negative delta steps down one.
			if (e.Delta > 0)
			{
				value += 1;
			}
			else
				value -= 1;            

			ChangeIndex(value);
		}

		#endregion

		/// <summary>
		/// The label panel across the top, then the knob centred in the square below it, turned
		/// left, up or right (45 degrees apart) to the selected label. The label rectangles and the
		/// knob centre are kept for the mouse handlers.
		/// </summary>
		protected override void DoPaint(PaintArgs p)
		{
			// The index is clamped to the same range as in ChangeIndex, so an out-of-range stored
			// value still draws at the nearest end.
			int index = Math.Max(0, Math.Min(Value.AsInteger, Panel.PositionCount == 2 ? 1 : 2));
			float panelHeight = Panel.GetRequiredSize(p).Height;
			((ISwitchPanelPanel)Panel).Draw(p, index);

			// The knob centre sits at the horizontal middle, halfway between the bottom of the
			// label panel and the bottom of the control.
			m_PointerCenterPoint = new Point((int)p.CenterX, (int)(p.Top + (panelHeight + p.Height) / 2));
			// Two positions give -45 or 45 degrees; three give -45, 0 and 45 for indexes 0, 1 and
			// 2. The radius passed next is half the smaller of the width and the space below the
			// panel.
			float compass = (Panel.PositionCount == 2) ? (index == 0 ? -45 : 45) : (index - 1) * 45;
			((IPointerSwitchPanel)Pointer).Draw(p, m_PointerCenterPoint, (int)Math.Min(p.Width, p.Height - panelHeight) / 2, 90 - compass);

			// The focus rectangle is drawn last so it lies on top of the knob.
			if (UIControl.FocusRectangleShow && Focused) p.DrawFocusRectangle(BackColor);
		}

		#region Firing events
		/// <summary>
		/// When nobody is subscribed, the event is not raised.
		/// </summary>
		private void OnValueChanged(object sender, ValueIntegerEventArgs e)
		{
			if (ValueChanged != null)
			{
				ValueChanged(this, e);
			}			
		}
		
		private void OnValueBeforeChange(object sender, ValueIntegerEventArgs e)
		{
			if (ValueBeforeChange != null)
			{
				ValueBeforeChange(this, e);
			}			
		}
		#endregion
    }
}
