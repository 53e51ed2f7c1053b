/*
 * Shows a double on a WinForms control by passing the current value through a format object and
 * drawing the resulting text with a layout object in DoPaint. The constructor validates the
 * license and then calls DoCreate. CreateObjects builds the value, format and layout sub-objects
 * and registers each with AddSubClass. SetDefaults gives colors, border, layout and format their
 * starting values. Value changes are forwarded through the control's own ValueChanged and
 * ValueBeforeChange events, and Font changes trigger auto-sizing.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;


using Solvonex.Delegates;
using Solvonex.Classes;
using Solvonex.Design;
using Solvonex.Types;

namespace Solvonex.Instrumentation.Standard
{
	/// <summary>
	/// Summary description for DisplayDouble.
	/// </summary>
	[ToolboxBitmap(typeof(ToolboxBitmaps.Access), "DisplayDouble.bmp")]
	[DesignerCategory("code")]
	[LicenseProvider(typeof(SolvonexLicenseProviderStd))]
	[DefaultProperty("Name")]
	[DefaultEvent("ValueChanged")]
	[Designer(typeof(DisplayStringDesigner))]
	[Description("DisplayDouble")]
	public class DisplayDouble : ControlBase
	{
		private License m_License;
		private ValueDouble m_Value;
		private TextFormatDoubleAll m_TextFormatting;
		private TextLayoutFull m_TextLayout;

		// Constructor
		public DisplayDouble()
		{
			// LicenseManager.Validate throws when no valid license exists, so construction then
			// stops before DoCreate builds any sub-objects.
			m_License = LicenseManager.Validate(typeof(DisplayDouble), this);
			DoCreate();
		}

		// Destructor
		~DisplayDouble()
		{
			Dispose(false);
		}

		protected override void Dispose( bool disposing )
		{
			// The license is released whether or not disposing is true. Nulling it keeps a second
			// call, such as an explicit Dispose followed by the finalizer, from disposing it
			// twice.
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}
			base.Dispose(disposing);
		}

		protected override PlugInStandard GetPlugIn()
		{ return new DisplayDoubleEditorPlugIn(); }

		protected override string GetPlugInTitle()
		{ return "Display Double"; }

		protected override void CreateObjects()
		{
			// Create original sub-classes
			m_Value = new ValueDouble();
			AddSubClass(Value);
			// These subscriptions tie the value's own Changed and Changing events to the
			// re-raising handlers below. They stay attached because the Value setter copies into
			// this instance instead of replacing it.
			Value.Changed += new ValueDoubleEventHandler(OnValueChanged);
			Value.Changing += new ValueDoubleEventHandler(OnValueBeforeChange);


			m_TextFormatting = new TextFormatDoubleAll();
			AddSubClass(TextFormatting);

			m_TextLayout = new TextLayoutFull();
			AddSubClass(TextLayout);
		}

		protected override void SetDefaults()
		{
			// Base defaults are applied first so that the assignments below override them.
			base.SetDefaults();
			BackColor = Color.Black;
			ForeColor = Color.Aqua;
			Border.Style = BorderStyleControl.SmoothRaised;
			TextLayout.Trimming = StringTrimming.None;
			TextLayout.LineLimit = false;
			TextLayout.MeasureTrailingSpaces = false;
			TextLayout.NoWrap = false;
			TextLayout.NoClip = false;

			TextLayout.AlignmentHorizontal.Style = StringAlignment.Center;
			TextLayout.AlignmentHorizontal.Margin = 0.5;
			
			TextLayout.AlignmentVertical.Style = StringAlignment.Center;
			TextLayout.AlignmentVertical.Margin = 0.5;

			TextFormatting.DateTimeFormat = @"hh:mm:ss";
			TextFormatting.Style = TextFormatDoubleStyle.Fixed;
			TextFormatting.Precision = 3;
			TextFormatting.PrecisionStyle = PrecisionStyle.Fixed;
			TextFormatting.UnitsText = "";
		}

		#region Properties

		protected override Size DefaultSize { get { return new Size(100, 20); } }

		protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
		{
			int width = 0;
			int height = 0;

			// Only the height is computed: it is the measured height of a single "A" in the
			// current font, truncated, plus 4 pixels, so a measured 13.8 gives 17. The returned
			// width is always 0.
			Graphics g = this.CreateGraphics();
			
			SizeF size = g.MeasureString("A", this.Font, width, StringFormat.GenericTypographic);
			height = (int)size.Height + 4;

			g.Dispose();

			return new Size(width, height);
		}
	
		#endregion

		protected override void PropertyChangedHook(object sender, string propertyName)
		{
			// Font changes on the control itself re-run auto-sizing, because CalculateAutoSize
			// measures with the font. Changes raised by sub-objects go straight to the base hook.
			if ((sender == this) && (propertyName == "Font"))
			{	DoAutoSize(); }

			base.PropertyChangedHook(sender, propertyName);
		}

		#region Display Double Events
		private ValueDoubleEventHandler ValueChangedHandler;
		
		/// <summary>Event fires after value has changed.</summary>
		[Category("Solvonex")]
		public event ValueDoubleEventHandler ValueChanged
		{
			// Synchronized add and remove lock on the control instance, so concurrent subscribers
			// cannot lose each other's Combine or Remove update. Removing the last handler leaves
			// the field null.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { ValueChangedHandler = (ValueDoubleEventHandler)Delegate.Combine(ValueChangedHandler, value); }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { ValueChangedHandler = (ValueDoubleEventHandler)Delegate.Remove(ValueChangedHandler, value); }		
		}
		
		private ValueDoubleEventHandler ValueBeforeChangeHandler;
		
		/// <summary>Event fires when the value is about to changed.</summary>
		[Category("Solvonex")]
		public event ValueDoubleEventHandler ValueBeforeChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { ValueBeforeChangeHandler = (ValueDoubleEventHandler)Delegate.Combine(ValueBeforeChangeHandler, value); }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { ValueBeforeChangeHandler = (ValueDoubleEventHandler)Delegate.Remove(ValueBeforeChangeHandler, value); }		
		}
		
		#endregion

		#region Component Designer generated code
		/// <summary>
		/// The designer finds ShouldSerializeX and ResetX methods by name. These defer to the
		/// sub-object, so the sub-object decides whether it is written to generated code and how it
		/// is reset.
		/// </summary>
		private bool ShouldSerializeValue() { return(Value.ShouldSerialize()); }
		private void ResetValue() { Value.ResetToDefault(); }

		/// <summary>Stores Double Value.</summary>
		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ValueDouble Value
        { get { return(m_Value); } set { m_Value.AsDouble = value.AsDouble; } }

		private bool ShouldSerializeTextFormatting() { return(TextFormatting.ShouldSerialize()); }
		private void ResetTextFormatting() { TextFormatting.ResetToDefault(); }

		/// <summary>Text Format properties</summary>
		[Category("Solvonex")]
		[Description("Text Format properties")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public TextFormatDoubleAll TextFormatting
		{ get { return(m_TextFormatting); } }

		private bool ShouldSerializeTextLayout() { return(TextLayout.ShouldSerialize()); }
		private void ResetTextLayout() { TextLayout.ResetToDefault(); }

		/// <summary>Text Alignment properties</summary>
		[Category("Solvonex")]
		[Description("Text Alignment properties")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public TextLayoutFull TextLayout
		{ get { return(m_TextLayout); } }

		#endregion

		#region Event Handlers
		// called when Double Value is changed
		private void OnValueChanged(object sender, ValueDoubleEventArgs e)
		{
			// Re-raises the value's event with this control as sender and the original args, and
			// does nothing when no one has subscribed.
			if (ValueChangedHandler != null)
			{ ValueChangedHandler(this, e); }
		}
		
		// called when Double Value is about to changed
		private void OnValueBeforeChange(object sender, ValueDoubleEventArgs e)
		{
			if (ValueBeforeChangeHandler != null)
			{ ValueBeforeChangeHandler(this, e); }
		}
		
		#endregion
		
        protected override void DoPaint(PaintArgs p)
        {
			// The text is rebuilt from the current value on every paint, so format or layout
			// changes appear at the next repaint.
			string str = TextFormatting.GetText(m_Value.AsDouble);
			TextLayout.Draw(p.Graphics, Font, p.Brush(ForeColor), str, p.DrawRectangle);
        }
	}
}
