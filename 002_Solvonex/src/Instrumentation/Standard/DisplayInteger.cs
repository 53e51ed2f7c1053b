/*
 * Displays a long integer as formatted text. The flow is license validation in the constructor,
 * then DoCreate. CreateObjects builds a ValueLong, an integer formatter and a layout object, and
 * registers each with AddSubClass. SetDefaults sets colors, border, centered layout and base-10
 * formatting. DoPaint turns the current value into text and draws it. Events from the value object
 * are re-raised as this control's ValueChanged and ValueBeforeChange, and Font changes re-run
 * auto-sizing.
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
	/// Summary description for DisplayInteger.
	/// </summary>
	[ToolboxBitmap(typeof(ToolboxBitmaps.Access), "DisplayInteger.bmp")]
	[DesignerCategory("code")]
	[LicenseProvider(typeof(SolvonexLicenseProviderStd))]
	[DefaultProperty("Name")]
	[DefaultEvent("ValueChanged")]
	[Description("Display Integer")]
	[Designer(typeof(DisplayStringDesigner))]
	public class DisplayInteger : ControlBase
	{
		private License m_License;
		private ValueLong m_Value;
		private TextFormatInteger m_TextFormatting;
		private TextLayoutFull m_TextLayout;

		// Constructor
		public DisplayInteger()
		{
			// A failed license check throws here, before DoCreate, so no sub-objects exist on that
			// path.
			m_License = LicenseManager.Validate(typeof(DisplayInteger), this);
			DoCreate();
		}

		// Destructor
		~DisplayInteger()
		{
			Dispose(false);
		}

		protected override void Dispose( bool disposing )
		{
			// The license is disposed even on the finalizer path (disposing false). Setting it to
			// null makes repeated Dispose calls harmless for this field.
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}
			base.Dispose(disposing);
		}

		protected override PlugInStandard GetPlugIn()
		{ return new DisplayIntegerEditorPlugIn(); }

		protected override string GetPlugInTitle()
		{ return "Display Integer"; }

		protected override void CreateObjects()
		{
			// Create original sub-classes
			m_Value= new ValueLong();
			AddSubClass(Value);
			// Handlers are attached to the single ValueLong created here. Because the Value setter
			// copies AsLong into it rather than swapping instances, these subscriptions survive
			// property assignment.
			Value.Changed += new ValueLongEventHandler(OnValueChanged);
			Value.Changing += new ValueLongEventHandler(OnValueBeforeChange);


			m_TextFormatting = new TextFormatInteger();
			AddSubClass(TextFormatting);

			m_TextLayout = new TextLayoutFull();
			AddSubClass(TextLayout);
		}

		protected override void SetDefaults()
		{
			// The base defaults run first; every assignment after this overrides them for this
			// control.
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

			TextFormatting.Style = TextFormatIntegerStyle.Base10;
			TextFormatting.FixedLength = 0;
		}

		#region Properties

		protected override Size DefaultSize { get { return new Size(100, 20); } }

		protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
		{
			Graphics g = this.CreateGraphics();
			// Height is the truncated measured height of "A" plus 4, so a measured 14.6 gives 18.
			// Width is returned as 0.
			SizeF size = g.MeasureString("A", this.Font, 0, StringFormat.GenericTypographic);
			g.Dispose();
			return new Size(0, (int)size.Height + 4);
		}

		#endregion

		protected override void PropertyChangedHook(object sender, string propertyName)
		{
			// Only a Font change raised by the control itself triggers DoAutoSize. Every other
			// notification, including those from sub-objects, passes straight to the base hook.
			if ((sender == this) && (propertyName == "Font"))
			{	DoAutoSize(); }

			base.PropertyChangedHook(sender, propertyName);
		}


		#region Display Integer Events
		private ValueLongEventHandler ValueChangedHandler;
		
		/// <summary>Event fires after value has changed.</summary>
		[Category("Solvonex")]
		public event ValueLongEventHandler ValueChanged
		{
			// With Synchronized, add and remove take a lock on this instance, so two threads
			// changing subscriptions cannot overwrite each other's combined delegate.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { ValueChangedHandler = (ValueLongEventHandler)Delegate.Combine(ValueChangedHandler, value); }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { ValueChangedHandler = (ValueLongEventHandler)Delegate.Remove(ValueChangedHandler, value); }		
		}
		
		private ValueLongEventHandler ValueBeforeChangeHandler;
		
		/// <summary>Event fires when the value is about to changed.</summary>
		[Category("Solvonex")]
		public event ValueLongEventHandler ValueBeforeChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { ValueBeforeChangeHandler = (ValueLongEventHandler)Delegate.Combine(ValueBeforeChangeHandler, value); }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { ValueBeforeChangeHandler = (ValueLongEventHandler)Delegate.Remove(ValueBeforeChangeHandler, value); }		
		}
		
		#endregion

		#region Component Designer generated code
		/// <summary>
		/// ShouldSerializeValue and ResetValue are picked up by name by the designer, so
		/// serialization and reset of the whole Value are handed to the ValueLong itself.
		/// </summary>
		private bool ShouldSerializeValue() { return(Value.ShouldSerialize()); }
		private void ResetValue() { Value.ResetToDefault(); }

		/// <summary>Stores Long Value.</summary>
		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ValueLong Value
        { get { return(m_Value); } set { m_Value.AsLong = value.AsLong; } }

		private bool ShouldSerializeTextFormatting() { return(TextFormatting.ShouldSerialize()); }
		private void ResetTextFormatting() { TextFormatting.ResetToDefault(); }

		/// <summary>Text Format properties</summary>
		[Category("Solvonex")]
		[Description("Text Format properties")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public TextFormatInteger TextFormatting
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

		// called when Long Value is changed
		private void OnValueChanged(object sender, ValueLongEventArgs e)
		{
			// Forwards the event with this control as sender and the args unchanged; with no
			// subscribers nothing is raised.
			if (ValueChangedHandler != null)
			{ ValueChangedHandler(this, e); }
		}
		
		// called when Long Value is about to changed
		private void OnValueBeforeChange(object sender, ValueLongEventArgs e)
		{
			if (ValueBeforeChangeHandler != null)
			{ ValueBeforeChangeHandler(this, e); }
		}
		
		#endregion
		
        protected override void DoPaint(PaintArgs p)
        {
 			// The current AsLong is formatted at paint time, so no text is stored between paints
 			// and each repaint reflects the latest value and settings.
 			string str = TextFormatting.GetText(m_Value.AsLong);
			TextLayout.Draw(p.Graphics, Font, p.Brush(ForeColor), str, p.DrawRectangle);
       }
	}
}
