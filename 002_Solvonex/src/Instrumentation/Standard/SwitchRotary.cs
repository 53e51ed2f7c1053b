/*
 * A rotary selector control that picks one item from a discrete item list by index, with the
 * selected index kept in the integer Value. Creation builds the value, pointer, scale range, scale
 * display and UI settings sub-objects, and links the display to the range. Mouse, keyboard and
 * wheel input are turned into a new index, clamped to the item range, and written to Value.
 * Painting lays out the item labels twice: first around the client center to measure their extent,
 * then around a shifted center that is stored for mouse hit-testing. Value's change events are
 * raised again from this control as ValueBeforeChange and ValueChanged, with the control as
 * sender.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Diagnostics;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using Solvonex.Classes;
using Solvonex.Types;
using Solvonex.Delegates;
using Solvonex.Design;



namespace Solvonex.Instrumentation.Standard
{
	#region Class : SwitchRotary
	[DesignerCategory("code")]
	[DefaultEvent("ValueChanged")]
	[DefaultProperty("Name")]
	[Description("SwitchRotary")]
	[Designer(typeof(SwitchRotaryDesigner))]
	[ToolboxBitmap(typeof(Solvonex.Instrumentation.ToolboxBitmaps.Access), "SwitchRotary.bmp")]
	[LicenseProvider(typeof(SolvonexLicenseProviderStd))]




	public class SwitchRotary : ControlBase
	{
		#region Fields

		/// <summary>
		/// Obtained in the constructor and released in Dispose.
		/// </summary>
		private License							m_License;
		/// <summary>
		/// Holds the selected item index; it can be -1 or past the last item, so every reader
		/// clamps it before use.
		/// </summary>
		private ValueInteger					m_Value;
		private PointerSwitchRotary				m_Pointer;
		private ScaleDisplayDiscreetAngular		m_ScaleDisplay;
		private ScaleRangeDiscreetAngular		m_ScaleRange;
		private UIControlSwitchRotary			m_UIControl;
		private ScaleDiscreetItemCollection		m_Items;
		/// <summary>
		/// Scratch bounds shared by CalculateAutoSize and DoPaint; each of them resets it before
		/// use.
		/// </summary>
		private DrawExtent						m_DrawExtent;
		/// <summary>
		/// Written by DoPaint and read by GetNewIndex, so mouse selection measures angles from the
		/// center of the last paint.
		/// </summary>
		private Point							m_CenterPoint;

		#endregion


		#region Constructor And Destructor

		public SwitchRotary()
		{
			// License validation runs before any sub-object is created; LicenseManager.Validate
			// throws if no valid license is granted.
			m_License = LicenseManager.Validate(typeof(SwitchRotary), this);
			DoCreate();
		}

		~SwitchRotary()
		{
			Dispose(false);
		}

		/// <summary>
		/// The license is released before base disposal, on both the Dispose path and the finalizer
		/// path.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			//Check the LICENSE before any other calls...
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}



			base.Dispose(disposing);
		}
		#endregion	
		



		#region   Other Overrides
		protected override PlugInStandard GetPlugIn()
		{
			return new Solvonex.Design.SwitchRotaryEditorPlugIn();
		}

		protected override string GetPlugInTitle()
		{
			return "Switch Rotary";
		}

		protected override void CreateObjects()
		{
			// The value, pointer, range, display and UI objects are registered with AddSubClass;
			// the item collection is only given this control as its owner.
			m_Value = new ValueInteger(); AddSubClass(m_Value);
			m_Pointer = new PointerSwitchRotary(); AddSubClass(m_Pointer);
			m_ScaleRange = new ScaleRangeDiscreetAngular(); AddSubClass(m_ScaleRange);
			// Linking the display to the range makes label positions and pointer angles come from
			// the same angle mapping.
			m_ScaleDisplay = new ScaleDisplayDiscreetAngular(); AddSubClass(m_ScaleDisplay); m_ScaleDisplay.Range = m_ScaleRange;
			m_UIControl = new UIControlSwitchRotary(); AddSubClass(m_UIControl);
			m_Items = new ScaleDiscreetItemCollection(this);
			// Subscribing here is what lets ValueBeforeChange and ValueChanged fire at all.
			Value.Changing += OnValueBeforeChange;
			Value.Changed += OnValueChanged;
		}

		protected override void SetComponentDefaults()
		{
			Items.Reset();
		}

		protected override void SetDefaults()
		{
			base.SetDefaults();
			
			Pointer.Style = PointerStyleSwitchRotary.Bar;
			Pointer.Color = Color.Empty;
			Pointer.Width = 10;
			Pointer.Length = 50;

			ScaleDisplay.Visible = true;


			ScaleDisplay.Markers.Style = MarkerStyleLabel.None;
			ScaleDisplay.Markers.BevelStyle = BevelStyle.None;
			ScaleDisplay.Markers.Size = 4;
			ScaleDisplay.Markers.Color = Color.Aqua;
			ScaleDisplay.CallOutLength = 8;


			ScaleDisplay.TextAlignment = StringAlignmentDiscreetAngular.Far;
			ScaleDisplay.Margin = 3;
			ScaleDisplay.TextActiveFont = null;
			ScaleDisplay.TextInactiveFont = null;
			ScaleDisplay.TextActiveForeColor = Color.Empty;
			ScaleDisplay.TextInactiveForeColor = Color.Empty;

			ScaleDisplay.TextMargin = 3;


			ScaleRange.Reverse = false;
            // By default the items are spread over a 90 degree arc that starts at 180 degrees.
            ScaleRange.AngleMin = 180;
            ScaleRange.AngleSpan = 90;

            UIControl.MouseControlStyle = MouseControlStyleSwitchRotary.Rotate;
            UIControl.KeyboardEnabled = true;
            UIControl.FocusRectangleShow = true;
			UIControl.MouseWheelEnabled = true;




		}


		/// <summary>
		/// Clearing at the start of loading means serialized items replace the default items
		/// instead of being added after them.
		/// </summary>
		public override void LoadingBegin()
		{
			base.LoadingBegin();

			Items.Clear();

		}

		#endregion






		#region New and Override Properties


		protected override Size DefaultSize
		{
			get	{return new Size(112, 93);}
		}

		/// <summary>
		/// The measured area is a square of side Pointer.Length around the center, joined with
		/// every label rectangle when the scale is visible; with Length 50 and no labels this gives
		/// 50 by 50, returned as 52 by 52.
		/// </summary>
		protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
		{ 
			Graphics gfx = CreateGraphics();
			PaintArgs args = new PaintArgs(gfx, InnerRectangle, Color.Empty);

			int index = Value.AsInteger;
			if (index < 0) index = 0;
			// With no items, the index first becomes 0 and then Count - 1, which is -1.
			if (index >= Items.Count) index = Items.Count - 1;

			m_DrawExtent.Reset();
			m_DrawExtent.AddX(args.CenterX - Pointer.Length/2);
			m_DrawExtent.AddX(args.CenterX + Pointer.Length/2);
			m_DrawExtent.AddY(args.CenterY - Pointer.Length/2);
			m_DrawExtent.AddY(args.CenterY + Pointer.Length/2);

			if (ScaleDisplay.Visible)
			{
				((IScaleDisplayDiscreet)ScaleDisplay).Calculate(args, Items, args.CenterPoint, index, Pointer.Length/2);

				for (int i = 0; i < Items.Count; i++)
					m_DrawExtent.Add(Items[i].TextRectangle);
			}

			

			gfx.Dispose();


			return new Size(m_DrawExtent.MaxWidth + 2, m_DrawExtent.MaxHeight + 2); 

		}
	

		protected override void ManualSizeFixup(int innerWidth, int innerHeight)
		{
			base.ManualSizeFixup(innerWidth, innerHeight);
		}


		protected override void PropertyChangedHook(object sender, string propertyName)
		{
			

			// Font, marker, range, item, pointer and display changes can each change the label
			// layout, so each one triggers a new auto size.
			if ((sender == this) && (propertyName == "Font")) DoAutoSize();
	
    
			if (sender == ScaleDisplay.Markers) DoAutoSize();

			if (sender == ScaleRange) DoAutoSize();

			if (sender == Items) DoAutoSize();

			if (sender == Pointer) DoAutoSize();

			if (sender == ScaleDisplay) DoAutoSize();

			


			base.PropertyChangedHook(sender, propertyName);
			


		
		}
	


        


		/// <summary>
		/// Items are always written out by the designer, even when unchanged.
		/// </summary>
		private bool ShouldSerializeItems()
		{
			return true;
		}


		private void ResetItems()
		{
			Items.Reset();
		}


		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ScaleDiscreetItemCollection Items
		{
			get	{return m_Items;}
		}




		#region	Events


		[Category("Solvonex")]
		public event ValueIntegerEventHandler ValueChanged;



		[Category("Solvonex")]
		public event ValueIntegerEventHandler ValueBeforeChange;




		private bool ShouldSerializeUIControl()
		{
			return (((ISubClassBase)UIControl).ShouldSerialize());
		}


		private void ResetUIControl()
		{
			((ISubClassBase)UIControl).ResetToDefault();
		}
		[Category("Solvonex")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("UIControl properties")]
		public UIControlSwitchRotary UIControl
		{
			get {return m_UIControl;}
		}


		private bool ShouldSerializeScaleDisplay()
		{
			return (((ISubClassBase)ScaleDisplay).ShouldSerialize());
		}

		private void ResetScaleDisplay()
		{
			((ISubClassBase)ScaleDisplay).ResetToDefault();
		}
		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ScaleDisplayDiscreetAngular ScaleDisplay
		{
			get {return m_ScaleDisplay;}
		}


		private bool ShouldSerializeScaleRange()
		{
			return (((ISubClassBase)ScaleRange).ShouldSerialize());
		}

		private void ResetScaleRange()
		{
			((ISubClassBase)ScaleRange).ResetToDefault();
		}
		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ScaleRangeDiscreetAngular ScaleRange
		{
			get {return m_ScaleRange;}
		}


		private bool ShouldSerializeValue()
		{
			return (((ISubClassBase)Value).ShouldSerialize());
		}

		private void ResetValue()
		{
			((ISubClassBase)Value).ResetToDefault();
		}
		[Category("Solvonex")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("")]
		public ValueInteger Value
		{
			get {return m_Value;}
			// Only the integer is copied, so the control keeps its own ValueInteger instance and
			// its event subscriptions.
			set {m_Value.AsInteger = value.AsInteger;}
		}



		private bool ShouldSerializePointer()
		{
			return (((ISubClassBase)Pointer).ShouldSerialize());
		}

		private void ResetPointer()
		{
			((ISubClassBase)Pointer).ResetToDefault();
		}
		[Category("Solvonex")]
		[Description("Pointer Properties.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PointerSwitchRotary Pointer
		{
			get	{return m_Pointer;}
		}





		#endregion		//End Of Properties and Events.


		#endregion







		#region UI 



		/// <summary>
		/// A click inside an item's label selects that item at once; otherwise the item whose angle
		/// is nearest to the click wins. Example: a click at 350 degrees and an item at 10 degrees
		/// differ by 340, which folds to 20.
		/// </summary>
		private int GetNewIndex(MouseEventArgs e)
		{

			// 360 is above any folded difference, which is at most 180, so the first item checked
			// always becomes the first candidate.
			double compare = 360;
			double angle;
			int index = 0;






			for (int i = 0; i < Items.Count; i++)
			{
				
				// If the scale display is visible, a hit on an item's text selects that item
				if (ScaleDisplay.Visible)
				{
					RectangleF rect = Items[i].TextRectangle;
					if (rect.Contains(e.X, e.Y)) return i;
				}
				

				angle = Solvonex.Classes.Math2.PointToAngle(m_CenterPoint, e.X, e.Y);
				angle = System.Math.Abs(angle - ScaleRange.ValueToAngle(i, Items.Count));

				
				if (angle > 180) angle = 360 - angle;
				
				if (angle < compare)
				{
					compare = angle;
					index = i;
				}
			}

			// With no items the loop does not run and index 0 is returned.
			return index;

		}








		/// <summary>
		/// In Rotate style a press jumps straight to the nearest item; the call to the move handler
		/// then covers DragToDestination style.
		/// </summary>
		protected override void InternalOnMouseLeft(MouseEventArgs e)
		{
			IsMouseDown = true;
			Focus();

			if (UIControl.MouseControlStyle == MouseControlStyleSwitchRotary.Rotate)
				Value.AsInteger = GetNewIndex(e);

			InternalOnMouseMove(e);
		}



		/// <summary>
		/// Only acts while the button is held, so in drag style the selection follows the pointer
		/// until release.
		/// </summary>
		protected override void InternalOnMouseMove(MouseEventArgs e)
		{
			if (IsMouseDown == false) return;

			if (UIControl.MouseControlStyle == MouseControlStyleSwitchRotary.DragToDestination)
				Value.AsInteger = GetNewIndex(e);
		}



		protected override void InternalOnMouseUp(MouseEventArgs e)
		{
			IsMouseDown = false;
		}




		/// <summary>
		/// Declaring these keys as input keys sends them to InternalOnKeyDown instead of letting
		/// them move focus.
		/// </summary>
		protected override bool IsInputKey(Keys keyData)
		{
            
			switch  (keyData)
			{
				case Keys.Left:

				case Keys.Right:

				case Keys.Up:

				case Keys.Down:

				case Keys.PageUp:

                case Keys.PageDown:

                case Keys.Home:

                case Keys.End:
                
                    return true;
			}


			return base.IsInputKey(keyData);
		}



		/// <summary>
		/// Up and Right step +1, Down and Left step -1, PageUp and PageDown step 2, Home and End go
		/// to the ends, and any other key is ignored. Example: five items, value 4, PageUp gives 6,
		/// which is clamped to 4.
		/// </summary>
		protected override void InternalOnKeyDown(KeyEventArgs e)
		{
			if (UIControl.KeyboardEnabled == false)	return;

			int index;

			//Without items no index can be selected.
            if (Items.Count == 0) { Value.AsInteger = -1; return; }

            //Default to current index
            index = Value.AsInteger;

			if (e.KeyCode == Keys.Up)
				index = index + 1;

			else if (e.KeyCode == Keys.Right)
				index = index + 1;

			else if (e.KeyCode == Keys.Down)
				index--;

			else if (e.KeyCode == Keys.Left)
				index--;

			else if (e.KeyCode == Keys.PageUp)
				index += 2;

			else if (e.KeyCode == Keys.PageDown)
				index -= 2;

            else if (e.KeyCode == Keys.Home)
                index = 0;

            else if (e.KeyCode == Keys.End)
                index = Items.Count - 1;

            else
                return;




			// Clamping keeps the index inside 0 to Count - 1; Items.Count is known to be above
			// zero here.
			if (index < 0) index = 0;
            if (index >= Items.Count) index = Items.Count - 1;

            Value.AsInteger = index;
		}






        /// <summary>
        /// Each wheel event moves one item, whatever the size of Delta; with no items the clamps
        /// leave -1.
        /// </summary>
        protected override void InternalOnMouseWheel(MouseEventArgs e)
		{
			if (UIControl.MouseWheelEnabled == false) return;

			int index = Value.AsInteger;

			if (e.Delta > 0)
				index++;

			else
				index--;

			if (index < 0)
				index = 0;

			if (index >= Items.Count)
				index = Items.Count - 1;

			Value.AsInteger = index;

        }
		#endregion



		#region Props and Events



		/// <summary>
		/// Raised again with this control as sender instead of the ValueInteger.
		/// </summary>
		private void OnValueChanged(object sender, ValueIntegerEventArgs e)
		{
			if (ValueChanged != null)	ValueChanged(this, e);
		}






		private void OnValueBeforeChange(object sender, ValueIntegerEventArgs e)
		{
			if (ValueBeforeChange != null) ValueBeforeChange(this, e);
		}




		#endregion




		#region Draw Methods


		/// <summary>
		/// The first Calculate places the labels around the client center only to measure their
		/// extent; the second places them around the adjusted center used for drawing.
		/// </summary>
		protected override void DoPaint(PaintArgs p)
		{
			int index = Value.AsInteger;

			if (index < 0) index = 0;
			if (index >= Items.Count) index = Items.Count - 1;

			((IScaleDisplayDiscreet)ScaleDisplay).Calculate(p, Items, p.CenterPoint, index, Pointer.Length/2);


			m_DrawExtent.Reset();
			m_DrawExtent.AddX(p.CenterX - Pointer.Length/2);
			m_DrawExtent.AddX(p.CenterX + Pointer.Length/2);
			m_DrawExtent.AddY(p.CenterY - Pointer.Length/2);
			m_DrawExtent.AddY(p.CenterY + Pointer.Length/2);

			if (ScaleDisplay.Visible)
			{
				for (int i = 0; i < Items.Count; i++)
				{
					m_DrawExtent.Add(Items[i].TextRectangle);
				}
			}

            // Derives a center from the measured extent and the draw rectangle; it is kept in
            // m_CenterPoint for GetNewIndex.
            m_CenterPoint = m_DrawExtent.GetNewCenterPoint(p.CenterPoint, p.DrawRectangle);
			
			((IScaleDisplayDiscreet)ScaleDisplay).Calculate(p, Items, m_CenterPoint, index, Pointer.Length/2);
			((IScaleDisplayDiscreet)ScaleDisplay).Draw(p, Items, m_CenterPoint, index, BackColor);

			// Paint arguments are reset between the scale, pointer and focus stages; the pointer
			// is then drawn at the selected item's angle and gets IsMouseDown.
			p.Reset();


			((IPointerSwitchRotary)Pointer).Draw(p, this.m_CenterPoint, (float)ScaleRange.ValueToAngle(index, Items.Count), IsMouseDown);


			// The focus rectangle is drawn only when it is enabled and the control has focus.
			if ((UIControl.FocusRectangleShow) && (Focused))
			{
				p.Reset();
				p.DrawFocusRectangle(BackColor);
			}
          



        }



        #endregion



    }








    #endregion



 
}
