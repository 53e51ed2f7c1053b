/*
 * Shows a date-time value as a seven-segment clock with optional hour, minute, second and
 * millisecond groups. The time is held in a ValueDateTime sub-object, and its Changing and Changed
 * events are raised again as ValueBeforeChange and ValueChanged with the clock as sender.
 * UpdateCharacterCounts turns the Show flags into a digit count and a colon count.
 * CalculateAutoSize uses those counts for the control's size, and DoPaint uses them to split the
 * painted width into digit and colon widths. DoPaint then calls DrawBlock once for each shown
 * group, left to right, and DrawBlock places each separator and the zero-padded digits.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using Microsoft.Win32;
using System.Resources;
using Solvonex; 
using Solvonex.Classes;
using Solvonex.Delegates; 
using Solvonex.Design;
using Solvonex.Types;

namespace Solvonex.Instrumentation.Standard
{
	/// <summary>
	/// Default seven segment clock control.
	/// </summary>
	[DesignerAttribute(typeof(Solvonex.Design.SevenSegmentIntegerDesigner))]
	[Description("SevenSegmentClock")]
	[LicenseProviderAttribute(typeof(Solvonex.Instrumentation.Standard.SolvonexLicenseProviderStd))]
	[DefaultPropertyAttribute("Name")]
	[DefaultEventAttribute("ValueChanged")]
	[ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access),"SevenSegmentClock.bmp")]
	[DesignerCategory("code")]
	public class SevenSegmentClock : Solvonex.Classes.SevenSegmentBase
	{	
		
		private License m_License;
		private Solvonex.Classes.ValueDateTime m_Value;
		
		private bool m_ShowHours;
		private bool m_ShowMinutes;
		private bool m_ShowSeconds;
		private bool m_ShowMilliseconds;
		
		/// <summary>
		/// Digits and colons to draw; UpdateCharacterCounts recomputes them at the start of every
		/// autosize and every paint.
		/// </summary>
		private int m_CharCount;
		private int m_ColonCount;
		
		private ClockHourStyle m_HourStyle;
		
		/// <summary>
		/// Widths computed in DoPaint and read by DrawBlock, so they are valid only for the paint
		/// in progress.
		/// </summary>
		private int m_DigitWidth;
		private int m_ColonWidth;	
		
		
		[Category("Solvonex")]
		public event ValueDateTimeEventHandler ValueChanged;    
		[Category("Solvonex")]
		public event ValueDateTimeEventHandler ValueBeforeChange;     
		

		#region Creation / Destruction
		/// <summary>
		/// Initializes a new instance of the SevenSegmentClock class.
		/// </summary> 
		public SevenSegmentClock() : base()
		{
			m_License = LicenseManager.Validate(typeof(SevenSegmentClock), this);
			
			DoCreate();
		}
		
		~SevenSegmentClock()
		{
			Dispose(false);
		}
		
		protected override void Dispose(bool disposing)
		{
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}
			
			base.Dispose(disposing);
		}
		
		protected override Solvonex.Design.PlugInStandard GetPlugIn()
		{
			return new Solvonex.Design.SevenSegmentClockEditorPlugIn();
		}
		
		protected override string GetPlugInTitle()
		{
			return "Seven Segment Clock";
		}

		protected override void CreateObjects() 
		{
			// The base objects are created first; SetDefaults, CalculateAutoSize and DoPaint all
			// use Outline and Segment.
			base.CreateObjects();
			
			m_Value = new ValueDateTime();
			AddSubClass(Value);			
			// The handlers are attached to this one instance, and the Value setter copies into it
			// rather than replacing it, so they stay attached.
			Value.Changing += OnValueBeforeChange;
			Value.Changed += OnValueChanged;
		}
	
		#endregion
		
		#region Miscellaneous
		protected override void SetDefaults() 
		{
			base.SetDefaults();
			
			// With these defaults the clock shows six digits and two colons.
			ShowHours = true;
			ShowMinutes = true;
			ShowSeconds = true;
			ShowMilliseconds = false;
			HourStyle = ClockHourStyle.Normal;
			Outline.Thickness = 3;
			Outline.Color = Color.Black;
		}
		#endregion
		
		#region Required Hookups
		protected override Size DefaultSize 
		{
			get
			{
				return new Size(126,31);
			}
		}
	
	
		protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
		{
			int width, height;
			
			// The counts are refreshed here because autosize can run before any paint has computed
			// them.
			UpdateCharacterCounts();
			
			Size blank = ((ISegment7)Segment).GetRequiredSize(Segment7Character.Blank);
			int colonWidth = ((ISegment7)Segment).GetRequiredSize(Segment7Character.Colon).Width;
			
			// Each digit and each colon takes its required width plus one spacing plus one pixel.
			// For example, with a blank width of 10, a colon width of 2, spacing 2, 6 digits and 2
			// colons, this gives 78 + 10 = 88.
			width = m_CharCount * (blank.Width + DigitSpacing + 1) + m_ColonCount * (colonWidth + DigitSpacing + 1);
			height = blank.Height + 1;

			// The last group has no trailing gap, so one DigitSpacing is taken back, which gives
			// 86 in the example above.
			return new Size(width - DigitSpacing, height);
		}

		protected override void PropertyChangedHook(object sender, string propertyName) 
		{ 	
			if (sender == this)
			{
				// Each Show flag and DigitSpacing changes how many characters or gaps there are,
				// so each one resizes; HourStyle changes only which digits appear and is not
				// listed.
				if (propertyName == "ShowHours") DoAutoSize();
				
				if (propertyName == "ShowMinutes") DoAutoSize();
				
				if (propertyName == "ShowSeconds") DoAutoSize();
				
				if (propertyName == "ShowMilliseconds") DoAutoSize();
				
				if (propertyName == "DigitSpacing") DoAutoSize();
			}
			
			if (sender == Segment)
			{
				if (propertyName == "Size") DoAutoSize();
			}
			
			base.PropertyChangedHook(sender, propertyName);		
		}
		#endregion
		#region Serialization Persistence
		
		private bool ShouldSerializeValue() {return ((ISubClassBase)Value).ShouldSerialize();} 
		private void ResetValue() {((ISubClassBase)Value).ResetToDefault();} 
		 
		/// <summary>
		/// The value to display on the clock.
		/// </summary> 	
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("")]
		[Category("Solvonex")]
		public Solvonex.Classes.ValueDateTime Value
		{
			get{return m_Value;}
			set
			{
				// Copies only the date-time into the existing sub-object, so the subscriptions
				// made in CreateObjects are kept; a null value throws NullReferenceException.
				m_Value.AsDateTime = value.AsDateTime;
			}
		}
		
		private bool ShouldSerializeShowHours() {return PropertyShouldSerialize("ShowHours");}
		private void ResetShowHours() {PropertyReset("ShowHours");}
		/// <summary>
		/// Specifies if the hours will be shown.
		/// </summary> 
		[RefreshProperties(RefreshProperties.All)]
		[Category("Solvonex")]
		[Description("Specifies if the hours will be shown.")]
		public bool ShowHours
		{
			get{return m_ShowHours;}
			set
			{
				// The default is recorded before the equality test, so it updates even when the
				// value is unchanged; ShowMinutes, ShowSeconds, ShowMilliseconds and HourStyle use
				// the same order.
				PropertyUpdateDefault("ShowHours", value);
				if (ShowHours != value)
				{
					m_ShowHours = value;
					DoPropertyChange(this, "ShowHours");
				}	
			}
		}
		
		private bool ShouldSerializeShowMinutes() {return PropertyShouldSerialize("ShowMinutes");}
		private void ResetShowMinutes() {PropertyReset("ShowMinutes");}
		/// <summary>
		/// Specifies if the minutes will be shown.
		/// </summary> 
		[RefreshProperties(RefreshProperties.All)]
		[Category("Solvonex")]
		[Description("Specifies if the minutes will be shown.")]
		public bool ShowMinutes
		{
			get{return m_ShowMinutes;}
			set
			{
				PropertyUpdateDefault("ShowMinutes", value);
				if (ShowMinutes != value)
				{
					m_ShowMinutes = value;
					DoPropertyChange(this, "ShowMinutes");
				}	
			}
		}
		
		private bool ShouldSerializeShowSeconds() {return PropertyShouldSerialize("ShowSeconds");}
		private void ResetShowSeconds() {PropertyReset("ShowSeconds");}
		/// <summary>
		/// Specifies if the seconds will be shown.
		/// </summary> 
		[RefreshProperties(RefreshProperties.All)]
		[Category("Solvonex")]
		[Description("Specifies if the seconds will be shown.")]
		public bool ShowSeconds
		{
			get{return m_ShowSeconds;}
			set
			{
				PropertyUpdateDefault("ShowSeconds", value);
				if (ShowSeconds != value)
				{
					m_ShowSeconds = value;
					DoPropertyChange(this, "ShowSeconds");
				}	
			}
		}
		
		private bool ShouldSerializeShowMilliseconds() {return PropertyShouldSerialize("ShowMilliseconds");}
		private void ResetShowMilliseconds() {PropertyReset("ShowMilliseconds");}
		/// <summary>
		/// Specifies if the milliseconds will be shown.
		/// </summary> 
		[RefreshProperties(RefreshProperties.All)]
		[Category("Solvonex")]
		[Description("Specifies if the milliseconds will be shown.")]
		public bool ShowMilliseconds
		{
			get{return m_ShowMilliseconds;}
			set
			{
				PropertyUpdateDefault("ShowMilliseconds", value);
				if (ShowMilliseconds != value)
				{
					m_ShowMilliseconds = value;
					DoPropertyChange(this, "ShowMilliseconds");
				}	
			}
		}
		
		private bool ShouldSerializeHourStyle() {return PropertyShouldSerialize("HourStyle");}
		private void ResetHourStyle() {PropertyReset("HourStyle");}
		/// <summary>
		/// Specifies the clock hour style.
		/// </summary> 
		[RefreshProperties(RefreshProperties.All)]
		[Category("Solvonex")]
		[Description("Specifies the clock hour style.")]
		public ClockHourStyle HourStyle
		{
			get{return m_HourStyle;}
			set
			{
				PropertyUpdateDefault("HourStyle", value);
				if (HourStyle != value)
				{
					m_HourStyle = value;
					DoPropertyChange(this, "HourStyle");
				}	
			}
		}
		
		
		#endregion Serialization Persistence
		
		private void UpdateCharacterCounts()
		{		
			// Hours, minutes and seconds each add two digits and one group to i; milliseconds add
			// three digits but no group, because they get a decimal point instead of a colon.
			m_CharCount = 0;
			int i = 0;
			
			if (ShowHours)
			{
				m_CharCount += 2;
				i++;
			}
			
			if (ShowMinutes)
			{
				m_CharCount += 2;
				i++;
			}
			
			if (ShowSeconds)
			{
				m_CharCount += 2;
				i++;
			}
			
			if (ShowMilliseconds)
			{
				m_CharCount += 3;
			}
			
			// Colons sit between groups, so there is one fewer colon than groups. For example, all
			// four flags on gives 9 digits and 2 colons, while milliseconds alone gives i = 0, a
			// count of -1, and 0 after the clamp.
			m_ColonCount = (i - 1);
			
			if (m_ColonCount < 0) m_ColonCount = 0;
		}
				
		private void OnValueChanged(object sender, Solvonex.Classes.ValueDateTimeEventArgs e)
		{
			// The event is raised again with the clock as sender and the sub-object's event
			// arguments passed through unchanged.
			if (ValueChanged != null) ValueChanged(this, e);
		}
		
		private void OnValueBeforeChange(object sender, Solvonex.Classes.ValueDateTimeEventArgs e)
		{
			if (ValueBeforeChange != null) ValueBeforeChange(this, e);
		}
		
		private void DrawBlock(Solvonex.Classes.PaintArgs p, ref bool NeedsColon, int BlockValue, int Length, bool NeedsPeriod)
		{
			// needsColon is false only for the first group drawn, so that group gets no separator.
			// A later millisecond group gets a decimal point centred in the gap before it: Left
			// moves back by half the spacing and half the colon width, the point is drawn, and
			// Left is restored, so the point takes no width of its own.
			if (NeedsPeriod && NeedsColon)
			{
				p.Width = m_ColonWidth;
				p.Left = p.Left - (DigitSpacing / 2) - (p.Width / 2);
				((ISegment7)Segment).Draw(p, Segment7Character.DecimalPoint);
				p.Left = p.Left + (DigitSpacing / 2) + (p.Width / 2);
			}
			else
			{
				if (NeedsColon)
				{
					p.Width = m_ColonWidth;
					((ISegment7)Segment).Draw(p, Segment7Character.Colon);
					
					// A colon, unlike the decimal point, takes its own width plus one spacing.
					p.OffsetX(m_ColonWidth + DigitSpacing);
				}
			}
			
			// From here on, every later group gets a separator.
			NeedsColon = true;
	
			
			string valueString = Convert.ToString(BlockValue, System.Globalization.CultureInfo.InvariantCulture);
			
			// Pads with zeros on the left up to the block length, so minute 7 with length 2 gives
			// "07" and millisecond 45 with length 3 gives "045".
			while (valueString.Length < Length)
			{
				valueString = '0' + valueString;
			}
			
			Segment7Character c;
			
			// Draws Length characters, each at the digit width and followed by one spacing.
			for (int i = 0; i < Length; i++)
			{
				c = Segment.ConvertChar(valueString[i]);
				
				p.Width = m_DigitWidth;
				((ISegment7)Segment).Draw(p, c);
				p.OffsetX(m_DigitWidth + DigitSpacing);
			}
		}
		
		protected override void DoPaint(Solvonex.Classes.PaintArgs p)
		{
			p.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
			
			((IOutline)Outline).Draw(p);
			
			int hour;
			bool needsColon = false;
			
			UpdateCharacterCounts();
			
			// When every Show flag is off, only the outline is drawn; returning here also keeps
			// the divisor below, 5 * 0 + 0, from being zero.
			if (m_CharCount + m_ColonCount == 0) return;

			// Solves width = C*d + K*(d/5) + spacing*(C+K-1) for the digit width d, with both
			// sides multiplied by 5 to stay in integers. For example, a width of 120, spacing 2, 6
			// digits and 2 colons gives (600 - 70) / 32 = 16, and the colon width is then 16 / 5 =
			// 3.
			m_DigitWidth = (((int)p.Width * 5) - (5 * DigitSpacing) * ((m_CharCount + m_ColonCount) - 1)) / (5 * m_CharCount + m_ColonCount);
			
			//calculate the size of the colon
			m_ColonWidth = m_DigitWidth / 5;
			
			// Centres the groups by halving the width that is left over, with the final trailing
			// spacing added back; with the numbers above this is (120 - 108 - 10 + 2) / 2 = 2.
			int x = ((int)p.Width - m_CharCount * (m_DigitWidth + DigitSpacing) 
				- m_ColonCount * (m_ColonWidth + DigitSpacing) + DigitSpacing) / 2;
			
			p.Color = Segment.ColorOn;
			
			p.Left = x;

			if (ShowHours)
			{
				// Military shows hours 0 to 23 unchanged. Normal maps 0 to 12 and 13 to 23 onto 1
				// to 11, so 0 shows as 12 and 15 as 3, while hours 1 to 12 stay as they are.
				if (HourStyle == ClockHourStyle.Military)
				{
					hour = Value.AsDateTime.Hour;
				}
				else
				{
					if (Value.AsDateTime.Hour > 12)
					{
						hour = Value.AsDateTime.Hour - 12;
					}
					else
					{
						if (Value.AsDateTime.Hour == 0)
						{
							hour = 12;
						}
						else
						{
							hour = Value.AsDateTime.Hour;
						}
					}
				}
				
				// needsColon is passed by reference so that each group tells the next one that a
				// separator is due.
				DrawBlock(p, ref needsColon, hour, 2, false);
			}

			if (ShowMinutes)
			{
				DrawBlock(p, ref needsColon, Value.AsDateTime.Minute, 2, false);
			}
			
			if (ShowSeconds)
			{
				DrawBlock(p, ref needsColon, Value.AsDateTime.Second, 2, false);
			}
			
			if (ShowMilliseconds)
			{
				// Milliseconds use three digits and ask for a decimal point instead of a colon.
				DrawBlock(p, ref needsColon, Value.AsDateTime.Millisecond, 3, true);
			}
		}
	}
}
