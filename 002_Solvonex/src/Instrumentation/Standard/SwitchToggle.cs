/*
 * Implements a two-state toggle switch control whose state lives in a ValueBoolean and is changed
 * by mouse, wheel or Space key. CreateObjects builds the value, switch-drawing and input-settings
 * sub-objects and hooks the value's Changing and Changed events so they are re-raised as
 * ValueBeforeChange and ValueChanged with the control as sender. Mouse handling is a press/release
 * sequence: the press sets IsMouseDown only when it hits a rectangle chosen by MouseControlStyle,
 * and the move and release handlers act only while that flag is set. The hit-test rectangles are
 * the fields read by DoPaint after it calls CalcRects.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using Solvonex.Delegates;
using Solvonex.Classes;
using Solvonex.Types;
using Solvonex.Design;

namespace Solvonex.Instrumentation.Standard
{
	[Designer(typeof(SwitchToggleDesigner)), DefaultProperty("Name"), DefaultEvent("ValueChanged"), DesignerCategory("code"), LicenseProvider(typeof(SolvonexLicenseProviderStd)), ToolboxBitmap(typeof(Solvonex.Instrumentation.ToolboxBitmaps.Access), "SwitchToggle.bmp"), Description("Solvonex Switch Toggle ")]
	public partial class SwitchToggle : ControlBase
	{
		
		/// <summary>
		/// Held from construction and released in Dispose.
		/// </summary>
		private System.ComponentModel.License m_License;
		
		public SwitchToggle()
		{
			//Validate license
			m_License = System.ComponentModel.LicenseManager.Validate(typeof(SwitchToggle), this);
			
			// Runs only after Validate returns, so a failed license check stops construction
			// before any sub-objects exist.
			DoCreate();
		}
		
		~SwitchToggle()
		{
			Dispose(false);
		}
		
		protected override void Dispose(bool disposing)
		{
			// Checking for null and then clearing the field lets Dispose run more than once, from
			// Dispose(true) and then the finalizer, without disposing the license twice.
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}
			base.Dispose(disposing);
		}
		
		protected override PlugInStandard GetPlugIn()
		{
			return new SwitchToggleEditorPlugIn();
		}
		
		protected override string GetPlugInTitle()
		{
			return "Switch Toggle";
		}
		
		protected override void CreateObjects()
		{
			// Each sub-object is registered with AddSubClass after it is created; SetDefaults and
			// the serialization helpers reach these same instances through the properties.
			m_Value = new ValueBoolean();
			AddSubClass(Value);
			m_Switch = new PointerSwitchToggle();
			AddSubClass(Switch);
			m_UIControl = new UIControlSwitchToggle();
			AddSubClass(UIControl);
			
			// Forwarding the value's own events is what drives ValueBeforeChange and ValueChanged;
			// every input handler changes state only through Value.AsBoolean.
			Value.Changing += OnValueBeforeChange;
			Value.Changed += OnValueChanged;
		}
		
		protected override void SetDefaults()
		{
			base.SetDefaults();
			Border.Style = BorderStyleControl.RectangleStd;
			
			Switch.Height = 50;
			Switch.Bevel.MarginEdge = 1;
			Switch.Bevel.Style = BevelStyle.Lowered;
			Switch.Bevel.Thickness = BevelThickness.Light;
			Switch.Bevel.Visible = true;
			
			UIControl.MouseWheelEnabled = true;
			UIControl.KeyboardEnabled = true;
			UIControl.FocusRectangleShow = true;
			UIControl.MouseControlStyle = MouseControlStyleSwitchToggle.ClickToToggle;
		}
		
		protected override Size DefaultSize
		{
			get
			{
				return new Size(28, 52);
			}
		}
		
		private ValueBoolean m_Value;
		[Description("Value Properties"), Category("Solvonex"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ValueBoolean Value
		{
			get
			{
				return m_Value;
			}
			set
			{
				// Copies only the boolean into the existing instance, so the event hookups made in
				// CreateObjects stay attached; a null argument throws NullReferenceException.
				m_Value.AsBoolean = value.AsBoolean;
			}
		}
		
		/// <summary>
		/// Found by name by the WinForms designer; it defers to the sub-object to decide whether
		/// anything differs from its defaults.
		/// </summary>
		private bool ShouldSerializeValue()
		{
			return ((ISubClassBase)Value).ShouldSerialize();
		}
		
		private void ResetValue()
		{
			((ISubClassBase)Value).ResetToDefault();
		}
		
		private PointerSwitchToggle m_Switch;
		[Description("Switch properties"), Category("Solvonex"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PointerSwitchToggle Switch
		{
			get
			{
				return m_Switch;
			}
		}
		
		private bool ShouldSerializeSwitch()
		{
			return ((ISubClassBase)Switch).ShouldSerialize();
		}
		
		private void ResetSwitch()
		{
			((ISubClassBase)Switch).ResetToDefault();
		}
		
		private UIControlSwitchToggle m_UIControl;
		[Description("UIControl properties"), Category("Solvonex"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public UIControlSwitchToggle UIControl
		{
			get
			{
				return m_UIControl;
			}
		}
		
		private bool ShouldSerializeUIControl()
		{
			return ((ISubClassBase)UIControl).ShouldSerialize();
		}
		
		private void ResetUIControl()
		{
			((ISubClassBase)UIControl).ResetToDefault();
		}
		
		private RectangleF m_SwitchRect;
		private RectangleF m_SwitchDestRect;
		private RectangleF m_DragDestRect;
		
		private ValueBooleanEventHandler m_ValueChanged;
		[Category("Solvonex")]
		public event ValueBooleanEventHandler ValueChanged
		{
			// Synchronized locks on the instance so concurrent add and remove calls on the handler
			// field do not interleave.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				m_ValueChanged += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				m_ValueChanged -= value;
			}
		}
		private void OnValueChanged(System.Object sender, ValueBooleanEventArgs e)
		{
			//Event dispatcher
			
			if (m_ValueChanged != null)
			{
				// Passes this as sender instead of the ValueBoolean, so handlers see the control.
				m_ValueChanged(this, e);
			}
		}
		
		private ValueBooleanEventHandler m_ValueBeforeChange;
		[Category("Solvonex")]
		public event ValueBooleanEventHandler ValueBeforeChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				m_ValueBeforeChange += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				m_ValueBeforeChange -= value;
			}
		}
		private void OnValueBeforeChange(System.Object sender, ValueBooleanEventArgs e)
		{
			//Before event dispatcher
			
			if (m_ValueBeforeChange != null)
			{
				m_ValueBeforeChange(this, e);
			}
		}
		
		////////////////////////////////User Events
		
		protected override void InternalOnMouseLeft(MouseEventArgs e)
		{
			// Hit rules by style: ClickDestination needs m_SwitchDestRect, DragToDestination needs
			// m_SwitchRect, ClickToToggle accepts either; any other style leaves hit false. Focus
			// is taken even on a miss.
			bool hit = false;
			if (UIControl.MouseControlStyle == MouseControlStyleSwitchToggle.ClickDestination)
			{
				if (m_SwitchDestRect.Contains(e.X, e.Y) == true)
				{
					hit = true;
				}
			}
			else if (UIControl.MouseControlStyle == MouseControlStyleSwitchToggle.DragToDestination)
			{
				if (m_SwitchRect.Contains(e.X, e.Y) == true)
				{
					hit = true;
				}
			}
			else if (UIControl.MouseControlStyle == MouseControlStyleSwitchToggle.ClickToToggle)
			{
				if (m_SwitchRect.Contains(e.X, e.Y) == true || m_SwitchDestRect.Contains(e.X, e.Y) == true)
				{
					hit = true;
				}
			}
			base.IsMouseDown = hit;
			base.Focus();
		} //InternalOnMouseLeft
		
		
		protected override void InternalOnMouseMove(MouseEventArgs e)
		{
			if (IsMouseDown == false)
			{
				return;
			}
			
			if (UIControl.MouseControlStyle == MouseControlStyleSwitchToggle.DragToDestination)
			{
				if (m_DragDestRect.Contains(e.X, e.Y) == true)
				{
					// Toggles once the drag reaches m_DragDestRect; clearing IsMouseDown stops a
					// second toggle in the same drag and makes the following mouse-up return
					// early.
					Value.AsBoolean = !Value.AsBoolean;
					base.IsMouseDown = false;
				}
			}
		} //InternalOnMouseMove
		
		
		protected override void InternalOnMouseUp(MouseEventArgs e)
		{
			if (IsMouseDown == false)
			{
				return;
			}
			// Cleared before toggling so one press yields at most one toggle. DragToDestination
			// never toggles here, and a ClickToToggle release outside both rectangles changes
			// nothing.
			base.IsMouseDown = false;
			
			if ((UIControl.MouseControlStyle == MouseControlStyleSwitchToggle.ClickToToggle) && (m_SwitchRect.Contains(e.X, e.Y) == true || m_SwitchDestRect.Contains(e.X, e.Y) == true))
			{
				Value.AsBoolean = !Value.AsBoolean;
			}
			else
			{
				if (UIControl.MouseControlStyle == MouseControlStyleSwitchToggle.ClickDestination)
				{
					if (m_SwitchDestRect.Contains(e.X, e.Y) == true)
					{
						Value.AsBoolean = !Value.AsBoolean;
					}
				}
			}
		} //InternalOnMouseUp
		
		
		protected override void InternalOnMouseWheel(MouseEventArgs e)
		{
			if (UIControl.MouseWheelEnabled == false)
			{
				return;
			}
			
			// Sets rather than toggles: a Delta of 120 gives true, while -120 or 0 gives false.
			Value.AsBoolean = (e.Delta > 0);
		} //InternalOnMouseWheel
		
		
		protected override void InternalOnKeyDown(KeyEventArgs e)
		{
			if (UIControl.KeyboardEnabled == false)
			{
				return;
			}
			if (e.KeyCode == System.Windows.Forms.Keys.Space)
			{
				// Cancels any pending mouse press so a later mouse-up cannot toggle a second time.
				base.IsKeyDown = true;
				base.IsMouseDown = false;
			}
		} //InternalOnKeyDown
		
		
		protected override void InternalOnKeyUp(KeyEventArgs e)
		{
			if (UIControl.KeyboardEnabled == false)
			{
				return;
			}
			// Any key released after a Space press clears both flags, but only Space toggles;
			// Space down then Enter up leaves the value unchanged.
			if (IsKeyDown == true)
			{
				base.IsKeyDown = false;
				base.IsMouseDown = false;
				switch (e.KeyCode)
				{
					case System.Windows.Forms.Keys.Space:
						Value.AsBoolean = Value.AsBoolean == false;
						break;
				}
			}
		} //InternalOnKeyUp
		
		
		protected override void DoPaint(PaintArgs p)
		{
			// Recomputes the rectangles that drawing and the mouse handlers use.
			CalcRects(p);
			
			p.DrawRectangle = m_SwitchRect;
			
			p.DrawBorder(BorderStyleSimple.RectangleStd, BackColor);
			
			p.DrawRectangle = m_SwitchRect;
			
			// Successive insets keep the pressed highlight and the bevel inside the border; Reset
			// restores the full area before the focus rectangle is drawn.
			p.Inflate(-2f, -2f);
			
			if (IsMouseDown == true)
			{
				p.FillRectangle(p.Brush(PaintArgs.Lighten3(BackColor)), p.DrawRectangle);
			}
			
			p.Inflate(-1f, -1f);
			p.Top = p.Top + 1f;
			p.Height = p.Height - 2f;
			((IBevel)Switch.Bevel).DrawRange(p, BackColor, Orientation.Horizontal);
			p.Reset();
			
			if ((UIControl.FocusRectangleShow && this.Focused))
			{
				p.DrawFocusRectangle(BackColor);
			}
		}
	}
}
