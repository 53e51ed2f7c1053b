using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;

using Solvonex.Classes;
using Solvonex.Types;
using Solvonex.Delegates;
using Solvonex.Design;

namespace Solvonex.Instrumentation.Standard
{
	/// <summary>
	/// Represents a SolvoNex Seven  Segment (Hexadecimal) display.	
	/// </summary>	
	[DescriptionAttribute("SevenSegmentHexadecimal")]
	[ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "SevenSegmentHexadecimal.bmp")]
	[LicenseProviderAttribute(typeof(SolvonexLicenseProviderStd))]
	[DefaultEventAttribute("ValueChanged")]
	[DefaultPropertyAttribute("Name")]
	[DesignerAttribute(typeof(SevenSegmentHexadecimalDesigner))]
	[DesignerCategoryAttribute("code")]
	public class SevenSegmentHexadecimal : SevenSegmentBase
	{
		/// <summary>Licensing information
		/// </summary>
		private License m_License;
		/// <summary>Data for number
		/// </summary>	
		private ValueLong m_Value;
		/// <summary>Data for which digits to leave blank
		/// </summary>
		private LeadingStyle m_DigitLeadingStyle;
		/// <summary>Data for how many digits to display
		/// </summary>
		private int m_DigitCount;

		/// <summary>Constructor
		/// </summary>
		public SevenSegmentHexadecimal()
		{
			// LicenseManager.Validate throws when no valid license is granted, so DoCreate only
			// runs for a licensed instance.
			m_License = LicenseManager.Validate(typeof(SevenSegmentHexadecimal), this);
			DoCreate();
		}

		/// <summary>Finalizer
		/// </summary>
		~SevenSegmentHexadecimal() 
		{
			Dispose(false);
		}

        /// <summary>Dispose of the object.
        /// </summary>
        /// <param name="disposing"> <b>True</b> if the object is being disposed. <b>False</b> if it is being finalized.</param>
        protected override void Dispose(bool disposing)
        {
            // The null check lets Dispose run more than once; later calls go straight to the base
            // class.
            if (m_License != null)
            {
                m_License.Dispose();
                m_License = null;
            }
            base.Dispose(disposing);
        }

		/// <summary>Function that gets the plugin.
		/// </summary>
		/// <returns>The plugin.</returns>
		protected override PlugInStandard GetPlugIn()
		{
			return new SevenSegmentHexadecimalEditorPlugIn();
		}

		/// <summary>Function that returns the title of the plugin.
		/// </summary>
		/// <returns>The title of the plugin.</returns>
		protected override string GetPlugInTitle()
		{
			return "Seven Segment Hexadecimal";
		}

		/// <summary>Creates the Value and passes its events on as this control's.
		/// </summary>
		protected override void CreateObjects()
		{
			base.CreateObjects();
			m_Value = new ValueLong();
			AddSubClass(Value);
			Value.Changing += new ValueLongEventHandler(OnValueBeforeChange);
			Value.Changed += new ValueLongEventHandler(OnValueChanged);
		}

		/// <summary>Function that is called when defaults should be set.
		/// </summary>
		protected override void SetDefaults()
		{
			base.SetDefaults();
			DigitCount = 6;
			DigitLeadingStyle = LeadingStyle.Blank;
			Outline.Thickness = 3;
			Outline.Color = Color.Black;
		}

		/// <summary>Function that returns the default size setting for the control
		/// </summary>
		protected override Size DefaultSize
		{
			get
			{
				return new Size(108, 31);
			}
		}

		/// <summary>Determine the size of the control based on the contained text. 
		/// </summary>
		/// <param name="innerWidth"> The inner width of the control. <i>Not normally used in AutoSize calculations.</i></param>
		/// <param name="innerHeight"> The inner height of the control. <i>Not normally used in AutoSize calculations.</i></param>
		/// <returns> The total size.</returns>
		protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
		{
			// Each cell is one segment width plus DigitSpacing plus one pixel, less the spacing
			// after the last cell; the height also gets one extra pixel. Example: width 14,
			// spacing 2 and 6 digits give (16 + 1) * 6 - 2 = 100 wide.
			Size nRequired = ((ISegment7)Segment).GetRequiredSize(Segment7Character.On);
			int nWidth = nRequired.Width;
			int nCellSpace = nWidth + DigitSpacing;
			int nWidthAllDigits = ((nCellSpace + 1) * DigitCount) - DigitSpacing;
			int nHeight = nRequired.Height;
			return new Size(nWidthAllDigits, nHeight + 1);
		}

		/// <summary>Calls when a property has changed.
		/// <param name="sender">The sender of the property chaged event.</param>
		/// <param name="propertyName">The name of the property.</param>
		/// </summary>
		protected override void PropertyChangedHook(object sender, string propertyName)
		{
			// Spacing, digit count and segment size all change the auto size. The base hook still
			// runs for every change.
			if (sender == this)
			{
				if (propertyName == "DigitSpacing")
				{
					DoAutoSize();
				}
				else if (propertyName == "DigitCount")
				{
					DoAutoSize();
				}
			}
			if ((sender == Segment) && (propertyName == "Size"))
			{
				DoAutoSize();
			}
			base.PropertyChangedHook(sender, propertyName);
		}

		#region Events
        /// <summary>Event that fires when the value has changed. 
		/// </summary>
		[CategoryAttribute("Solvonex")]
		public event Solvonex.Delegates.ValueLongEventHandler ValueChanged;
        /// <summary>Event that fires when the value is about to change.
		/// </summary>
		[CategoryAttribute("Solvonex")]
		public event Solvonex.Delegates.ValueLongEventHandler ValueBeforeChange;
		#endregion

		#region Variables

		/// <summary>Determines if the property value should be serialized. 
		/// </summary>
		/// <returns> True if the property should be serialized.</returns>
		private bool ShouldSerializeValue()
		{
			return ((ISubClassBase)Value).ShouldSerialize();
		}

		/// <summary>Resets the property to its default value.
		/// </summary>
		private void ResetValue()
		{
			((ISubClassBase)Value).ResetToDefault();
		}

		/// <summary>The value that the digits represent (as a whole number). 
		/// </summary>
		[CategoryAttribute("Solvonex")]
		[DescriptionAttribute("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ValueLong Value
		{
			get
			{
				return m_Value;
			}
			set
			{
				m_Value.AsLong = value.AsLong;
			}
		}
		/// <summary>Determines if the property value should be serialized. 
		/// </summary>
		/// <returns> True if the property should be serialized.</returns>
		private bool ShouldSerializeDigitLeadingStyle()
		{
			return PropertyShouldSerialize("DigitLeadingStyle");
		}

		/// <summary>Resets the property to its default value.
		/// </summary>
		private void ResetDigitLeadingStyle()
		{
			PropertyReset("DigitLeadingStyle");
		}

		/// <summary>Specifies the style of the leading digit character. The leading character can be a space or zero.
		/// </summary>
		[CategoryAttribute("Solvonex")]
		[DescriptionAttribute("Specifies the style of the leading digit character. The leading character can be a space or zero.")]
		[RefreshProperties(RefreshProperties.All)]		
		public LeadingStyle DigitLeadingStyle
		{
			get
			{
				return m_DigitLeadingStyle;
			}
			set
			{
				// This runs before the equality check, so it is reached even when the value is
				// unchanged.
				PropertyUpdateDefault("DigitLeadingStyle", value);
				if (DigitLeadingStyle != value)
				{					
					m_DigitLeadingStyle = value;
					DoPropertyChange(this, "DigitLeadingStyle");
				}
			}
		}

		/// <summary>Determines if the property value should be serialized. 
		/// </summary>
		/// <returns> True if the property should be serialized.</returns>
		private bool ShouldSerializeDigitCount()
		{
			return PropertyShouldSerialize("DigitCount");
		}

		/// <summary>Resets the property to its default value.
		/// </summary>
		private void ResetDigitCount()
		{
			PropertyReset("DigitCount");
		}

		/// <summary>Specifies the number of digits to display.
		/// </summary>
		[CategoryAttribute("Solvonex")]
		[DescriptionAttribute("Specifies the number of digits to display.")]
		[RefreshProperties(RefreshProperties.All)]		
		public int DigitCount
		{
			get
			{
				return m_DigitCount;
			}
			set
			{
				PropertyUpdateDefault("DigitCount", value);
				// A value below 1 throws unless Loading. While loading it is clamped to 1 instead.
				// Either way DigitCount stays at least 1, and DoPaint divides by it.
				if (value < 1)
				{
                    if (!Loading)
                    {
                        ThrowStreamingSafeException("DigitCount value must be 1 or greater.");
                    }
                    value = 1;
				}
				// Only a real change raises a property change, so setting the same value again
				// does nothing more.
				if (DigitCount != value)
				{
					m_DigitCount = value;
					DoPropertyChange(this, "DigitCount");
				}
			}
		}

		#endregion

		#region Functions		
        private void OnValueChanged(object sender, ValueLongEventArgs e)
		{
			if (ValueChanged != null)
			{
				ValueChanged(this, e);
			}
		}
        private void OnValueBeforeChange(object sender, ValueLongEventArgs e)
		{
			if (ValueBeforeChange != null)
			{
				ValueBeforeChange(this, e);
			}
		}

        /// <summary>Perform the painting steps. 
		/// </summary>
		/// <param name="p"> The paint arguments.</param>
		protected override void DoPaint(PaintArgs p)
		{
			p.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			((IOutline)Outline).Draw(p);

			// Overflow is judged on the number of hex digits in the magnitude. Example: 0x1234567
			// has 7 digits, so with DigitCount 6 every cell shows an arrow instead.
			// long.MinValue has no positive counterpart; its own hex text is that of its magnitude.
			string sNumber = Convert.ToString(Value.AsLong == long.MinValue ? long.MinValue : Math.Abs(Value.AsLong), 16);
            bool bExceeded = sNumber.Length > DigitCount;
            // Integer division leaves spare pixels, and nLeft splits them to centre the row.
            // Example: width 108, spacing 2 and 6 digits give a cell width of 98 / 6 = 16 and
            // nLeft = (108 - 108 + 2) / 2 = 1.
            int nWidth = ((int)p.Width - (DigitSpacing * (DigitCount - 1))) / DigitCount;
			int nLeft = ((int)p.Width - (DigitCount * (nWidth + DigitSpacing)) + DigitSpacing) / 2;

			// The loop reads one character per cell from this text, and only when the magnitude
			// fits.
			string sFormat = TextFormatInteger.ToString(Value.AsLong, TextFormatIntegerStyle.Hexadecimal, DigitCount, DigitLeadingStyle);
			// Set the color for drawn digits
			p.Color = Segment.ColorOn;
			// p is narrowed to the first cell. OffsetX then moves it along one cell pitch at a
			// time.
			p.Left = nLeft;
			p.Width = nWidth;
			for (int nDigitIndex = 0; nDigitIndex < DigitCount; nDigitIndex++)
			{
				// On overflow no digits are drawn. Every cell shows '>' for a non-negative value
				// and '<' for a negative one.
				if (!bExceeded)
				{
					Segment7Character drawChar = Segment.ConvertChar(sFormat[nDigitIndex]);
					((ISegment7)Segment).Draw(p, drawChar);
				}
				else if (Value.AsLong >= 0)
				{
					((ISegment7)Segment).Draw(p, Segment.ConvertChar('>'));
				}
				else
				{
					((ISegment7)Segment).Draw(p, Segment.ConvertChar('<'));
				}
				p.OffsetX(nWidth + DigitSpacing);
			}
		}

		#endregion
	}
}
