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
	/// <summary>Represents a seven segment display for integers. 
	/// </summary>
	[DescriptionAttribute("SevenSegmentInteger")]
	[ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "SevenSegmentInteger.bmp")]
	[LicenseProviderAttribute(typeof(SolvonexLicenseProviderStd))]
	[DefaultEventAttribute("ValueChanged")]
	[DefaultPropertyAttribute("Name")]
	[DesignerAttribute(typeof(SevenSegmentIntegerDesigner))]
	[DesignerCategoryAttribute("code")]
	public class SevenSegmentInteger : SevenSegmentBase
	{
		/// <summary>Licensing information
		/// </summary>
		private License m_License;
		/// <summary>Data for number
		/// </summary>	
		private ValueLong m_Value;
		/// <summary>Data for which digits to leave blank.
		/// </summary>
		private LeadingStyle	m_DigitLeadingStyle;
		/// <summary>Data for how many digits to display
		/// </summary>
		private int				m_DigitCount;
		/// <summary>Data for if sign should be displayed.
		/// </summary>
		private bool				m_ShowSign;

		/// <summary>Constructor
		/// </summary>
		public SevenSegmentInteger()
		{
			// LicenseManager.Validate throws when no valid license is granted, so DoCreate only
			// runs for a licensed instance.
			m_License = LicenseManager.Validate(typeof(SevenSegmentInteger), this);
			DoCreate();
		}

		/// <summary>Finalizer
		/// </summary>
		~SevenSegmentInteger() 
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
			return new SevenSegmentIntegerEditorPlugIn();
		}

		/// <summary>Function that returns the title of the plugin.
		/// </summary>
		/// <returns>The title of the plugin.</returns>
		protected override string GetPlugInTitle()
		{
			return "Seven Segment Integer";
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
			DigitCount = 5;
			DigitLeadingStyle = LeadingStyle.Blank;
			ShowSign = true;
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
			// Adjust number of digits for display
			int nDigitsToDisplay;
			// The sign takes a whole cell of its own, so auto size counts one more cell than
			// DigitCount. Example: DigitCount 5 with ShowSign gives 6 cells, and with width 14 and
			// spacing 2 that is (16 + 1) * 6 - 2 = 100 wide.
			if (ShowSign)
			{
				nDigitsToDisplay = DigitCount + 1;
			}
			else
			{
				nDigitsToDisplay = DigitCount;
			}
			Size nRequired = ((ISegment7)Segment).GetRequiredSize(Segment7Character.On);
			int nWidth = nRequired.Width;
			int nCellSpace = nWidth + DigitSpacing;
			int nWidthAllDigits = ((nCellSpace + 1) * nDigitsToDisplay) - DigitSpacing;
			int nHeight = nRequired.Height;
			return new Size(nWidthAllDigits, nHeight + 1);
		}

		/// <summary>Calls when a property has changed.
		/// <param name="sender">The sender of the property chaged event.</param>
		/// <param name="propertyName">The name of the property.</param>
		/// </summary>
		protected override void PropertyChangedHook(object sender, string propertyName)
		{
			// ShowSign changes the cell count, so it triggers auto size along with spacing, digit
			// count and segment size. The base hook still runs afterwards.
			if (sender == this)
			{
				if (propertyName == "DigitSpacing")
				{
					DoAutoSize();
				}
				else if ((sender == this) && (propertyName == "ShowSign"))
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
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[CategoryAttribute("Solvonex")]
		[DescriptionAttribute("")]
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
		[DescriptionAttribute("Specifies the style of the leading digit character. The leading character can be a space or zero.")]
		[RefreshProperties(RefreshProperties.All)]		
		[CategoryAttribute("Solvonex")]
		public LeadingStyle DigitLeadingStyle
		{
			get
			{
				return m_DigitLeadingStyle;
			}
			set
			{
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
		[DescriptionAttribute("Specifies the number of digits to display.")]
		[RefreshProperties(RefreshProperties.All)]		
		[CategoryAttribute("Solvonex")]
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
				// Either way DigitCount stays at least 1, and DoPaint divides by the cell count
				// built from it.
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

		/// <summary>Determines if the property value should be serialized. 
		/// </summary>
		/// <returns> True if the property should be serialized.</returns>
		private bool ShouldSerializeShowSign()
		{
			return PropertyShouldSerialize("ShowSign");
		}

		/// <summary>Resets the property to its default value.
		/// </summary>
		private void ResetShowSign()
		{
			PropertyReset("ShowSign");
		}

		/// <summary>Specifies if the value's positive or negative sign will be shown.
		/// </summary>
		[DescriptionAttribute("Specifies if the value's positive or negative sign will be shown.")]
		[RefreshProperties(RefreshProperties.All)]		
		[CategoryAttribute("Solvonex")]
		public bool ShowSign
		{
			get
			{
				return m_ShowSign;
			}
			set
			{
				PropertyUpdateDefault("ShowSign", value);
				// Only a real change raises a property change. That change resizes the control,
				// because the sign cell is added or removed.
				if (ShowSign != value)
				{					
					m_ShowSign = value;
					DoPropertyChange(this, "ShowSign");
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

            int nDigitsToDisplay;
            // add one to number of digits to display if we're showing signs since it takes up a digit
            if (ShowSign)
            {
                nDigitsToDisplay = DigitCount + 1;
            }
            else
            {
                nDigitsToDisplay = DigitCount;
            }

			//Determines if the number is larger than the number of digits can express
			//(long.MinValue, which has no positive counterpart, counts as long.MaxValue: the same 19 digits)
            long check_unsigned = Value.AsLong == long.MinValue ? long.MaxValue : Math.Abs(Value.AsLong);
            // The sign has its own cell, so only the magnitude is converted, checked for length
            // and formatted.
            string sNumber = Convert.ToString(check_unsigned, 10);
            int nWidth;

            // This compares with DigitCount, not nDigitsToDisplay, because the sign cell never
            // holds a digit. Example: 123456 has 6 digits, so with DigitCount 5 the digit cells
            // show arrows while the sign cell still shows the sign.
            bool bExceeded = sNumber.Length > DigitCount;
            // The cell width includes the sign cell. Example: width 108, spacing 2 and 6 cells
            // give (108 - 10) / 6 = 16, and nLeft = (108 - 6 * 18 + 2) / 2 = 1 centres the row.
            nWidth = ((int)p.Width - (DigitSpacing * (nDigitsToDisplay - 1))) / nDigitsToDisplay;

			int nLeft = ((int)p.Width - (nDigitsToDisplay * (nWidth + DigitSpacing)) + DigitSpacing) / 2;
			// Create a temporary string to hold the text we want to draw
            string sFormat = TextFormatInteger.ToString(check_unsigned, TextFormatIntegerStyle.Decimal, DigitCount, DigitLeadingStyle);

			// Set the color for drawn digits
			p.Color = Segment.ColorOn;
			// p now covers the first cell, which holds the sign when ShowSign is set.
			p.Left = nLeft;
			p.Width = nWidth;
            // The digits were formatted from the magnitude, so this cell is the only place the
            // sign appears.
            if (ShowSign)
			{
				// Zero counts as non-negative and shows '+'.
				if (Value.AsLong < 0)
				{
					((ISegment7)Segment).Draw(p, Segment.ConvertChar('-'));
				}
				else
				{
					((ISegment7)Segment).Draw(p, Segment.ConvertChar('+'));
				}
				// Step past the sign cell so the digits start in the second cell.
				p.OffsetX(nWidth + DigitSpacing);
			}
			
			// This loops over the DigitCount digit cells only. On overflow each of them shows '>'
			// or '<' according to the sign of the value.
			for (int nDigitIndex = 0; nDigitIndex < DigitCount; ++nDigitIndex)
			{
				// Draw the character for the current digit
                if (!bExceeded)
                {
                    ((ISegment7)Segment).Draw(p, Segment.ConvertChar(sFormat[nDigitIndex]));
                }
                else if (Value.AsLong >= 0)
                {
                    ((ISegment7)Segment).Draw(p, Segment.ConvertChar('>'));
                }
                else
                {
                    ((ISegment7)Segment).Draw(p, Segment.ConvertChar('<'));
                }
                // Advance one cell pitch, which is the cell width plus the spacing.
                p.OffsetX(nWidth + DigitSpacing);
			}

		}

		#endregion
	}
}
