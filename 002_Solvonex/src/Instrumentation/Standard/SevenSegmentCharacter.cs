/*
 * Displays a single seven-segment character inside an outline and border, and sizes itself to fit
 * that character. The constructor validates the license and then calls DoCreate. CreateObjects
 * builds the Segment7 renderer and the Outline and registers both with AddSubClass, and
 * SetDefaults gives them their starting look. A change to Value, or to the segment's Size or
 * Separation, reaches DoAutoSize through PropertyChangedHook, and the size comes from the segment
 * renderer for the current character. DoPaint draws the outline first and the character over it.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.ComponentModel.Design;
using Microsoft.Win32;
using Solvonex;
using Solvonex.Classes;
using Solvonex.Delegates;
using Solvonex.Design;
using Solvonex.Types;

namespace Solvonex.Instrumentation.Standard
{
	/// <summary>
	/// The SevenSegmentCharacter component is a control that displays one seven segment character.
	/// </summary>
	[DesignerAttribute(typeof(Solvonex.Design.SevenSegmentCharacterDesigner))]
	[Description("SevenSegmentCharacter")]
	[LicenseProviderAttribute(typeof(Solvonex.Instrumentation.Standard.SolvonexLicenseProviderStd))]
	[DefaultPropertyAttribute("Name")]
	[DefaultEventAttribute("Click")]
	[ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access),"SevenSegmentCharacter.bmp")]
	[DesignerCategory("code")]
	public class SevenSegmentCharacter : Solvonex.Classes.ControlBase
	{	
		private System.ComponentModel.License m_License;
		private Solvonex.Classes.Segment7 m_Segment;
		private Solvonex.Types.Segment7Character m_Value;
		private Solvonex.Classes.Outline m_Outline;
			
		/// <summary>
		/// Initializes a new instance of the SevenSegmentCharacter class.
		/// </summary> 
		public SevenSegmentCharacter() : base()
		{
			// Validate runs before DoCreate, so when LicenseManager rejects the control it throws
			// before any sub-objects are built.
			m_License = LicenseManager.Validate(typeof(SevenSegmentCharacter), this);
			
			DoCreate();
			

		}
		
		~SevenSegmentCharacter()
		{
			// Runs the same Dispose logic from the finalizer, with disposing set to false.
			Dispose(false);
		}
		
		protected override void Dispose(bool disposing)
		{
			// The license is set to null after it is disposed, so a second Dispose call or the
			// finalizer skips it instead of disposing it twice.
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}
			
			base.Dispose(disposing);
		}
		
		protected override Solvonex.Design.PlugInStandard GetPlugIn()
		{
			return new Solvonex.Design.SevenSegmentCharacterEditorPlugIn();
		}
		
		protected override string GetPlugInTitle()
		{
			return "Seven Segment Character";
		}

		protected override void CreateObjects() 
		{
			m_Segment = new Solvonex.Classes.Segment7();
			// PropertyChangedHook compares the sender against Segment, so the instance stored in
			// m_Segment must stay the one registered here.
			AddSubClass(Segment);			
			
			m_Outline = new Solvonex.Classes.Outline();
			AddSubClass(Outline);			
		}
		
		protected override void SetDefaults() 
		{
			base.SetDefaults();
			
			// The field already holds Blank, so this assignment changes nothing but still reaches
			// PropertyUpdateDefault in the setter.
			Value = Segment7Character.Blank;
			
			// Gives an etched border 3 wide and a black outline 3 wide; SpecialOffset reports that
			// outline thickness.
			Border.Style = Solvonex.Types.BorderStyleControl.Etched;
			Border.ThicknessDesired = 3;
			Outline.Thickness = 3;
			Outline.Color = Color.Black;	
			Segment.ColorOffAuto = true;
			
			Segment.ColorOn = Color.Lime;
			// The off color is derived from the same Lime used for ColorOn, with ColorOffAuto
			// already set to true.
			Segment.ColorOff = Solvonex.Classes.PaintArgs.ToOffColor(Color.Lime);
			Segment.Size = 1;
			Segment.Separation = 1;
			Segment.ShowOffSegments = true;
		}
		

		protected override Size DefaultSize 
		{
			get
			{
				return new Size(22,30);
			}
		}
	
		protected override int SpecialOffset
		{
			get
			{
				// Follows Outline.Thickness, which SetDefaults sets to 3.
				return Outline.Thickness;
			}
		}
		

	
		protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
		{
			// Ignores the inner width and height, so the size depends only on the current
			// character and the segment settings.
			return ((ISegment7)Segment).GetRequiredSize(Value);
		}

		protected override void PropertyChangedHook(object sender, string propertyName) 
		{ 
			if (sender == this)
			{
				// Only the control's own Value and the segment's Size and Separation trigger a
				// resize; every call still passes on to the base hook.
				if (propertyName == "Value") DoAutoSize();
			}
			
			if (sender == Segment)
			{
				if ((propertyName == "Size") || (propertyName == "Separation"))	DoAutoSize();
			}
			
			base.PropertyChangedHook(sender, propertyName);		
		}


	    #region Serialization Persistence
		private bool ShouldSerializeOutline() {return ((ISubClassBase)Outline).ShouldSerialize();} 
		private void ResetOutline() {((ISubClassBase)Outline).ResetToDefault();} 

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Solvonex")]
		[Description("Outline properties")]
		public Solvonex.Classes.Outline Outline
		{
			get{return m_Outline;}
		}
		 
		private bool ShouldSerializeSegment() {return ((ISubClassBase)Segment).ShouldSerialize();} 
		private void ResetSegment() {((ISubClassBase)Segment).ResetToDefault();} 

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Solvonex")]
		[Description("Seven Segment properties")]
		public Solvonex.Classes.Segment7 Segment
		{
			get{return m_Segment;}
		}
		 
		private bool ShouldSerializeValue() {return PropertyShouldSerialize("Value");}
		private void ResetValue() {PropertyReset("Value");}
		/// <summary>
		/// Specifies the seven segment character to display.
		/// </summary> 
		[Category("Solvonex")]
		[Description("Specifies the seven segment character to display.")]
		public Solvonex.Types.Segment7Character Value
		{
			get{return m_Value;}
			set
			{
				// The default is recorded before the equality test, so it updates even when the
				// value is unchanged; DoPropertyChange, and with it the resize, runs only on a
				// real change.
				PropertyUpdateDefault("Value", value);
				if (Value != value)
				{
					m_Value = value;
					DoPropertyChange(this, "Value");
				}	
			}
		}
		
		#endregion Serialization Persistence
				
		protected override void DoPaint(Solvonex.Classes.PaintArgs p)
		{
			// Antialiasing is set before both draws, and the outline is drawn first so the
			// character ends up on top of it.
			p.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
			
			((IOutline)Outline).Draw(p);
			
			((ISegment7)Segment).Draw(p, Value);
		}		
	}
}
