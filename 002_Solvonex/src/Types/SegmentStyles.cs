namespace Solvonex.Types
{
	/// <summary>
	/// A character of a seven-segment cell. Blank (0) lights nothing and has the size of a digit
	/// cell; On lights every segment.
	/// </summary>
	public enum Segment7Character
	{
		/// <summary>Nothing lit.</summary>
		Blank,
		/// <summary>Digit 0.</summary>
		Digit0,
		/// <summary>Digit 1.</summary>
		Digit1,
		/// <summary>Digit 2.</summary>
		Digit2,
		/// <summary>Digit 3.</summary>
		Digit3,
		/// <summary>Digit 4.</summary>
		Digit4,
		/// <summary>Digit 5.</summary>
		Digit5,
		/// <summary>Digit 6.</summary>
		Digit6,
		/// <summary>Digit 7.</summary>
		Digit7,
		/// <summary>Digit 8.</summary>
		Digit8,
		/// <summary>Digit 9.</summary>
		Digit9,
		/// <summary>Hex digit A.</summary>
		A,
		/// <summary>Hex digit b.</summary>
		B,
		/// <summary>Hex digit C.</summary>
		C,
		/// <summary>Hex digit d.</summary>
		D,
		/// <summary>Hex digit E.</summary>
		E,
		/// <summary>Hex digit F.</summary>
		F,
		/// <summary>Minus sign.</summary>
		Minus,
		/// <summary>Plus sign.</summary>
		Plus,
		/// <summary>Overflow mark of a positive value ('&gt;').</summary>
		Greater,
		/// <summary>Overflow mark of a negative value ('&lt;').</summary>
		Less,
		/// <summary>Decimal point (a narrow cell).</summary>
		DecimalPoint,
		/// <summary>Colon (a narrow cell).</summary>
		Colon,
		/// <summary>Every segment lit.</summary>
		On
	}

	/// <summary>
	/// How a clock shows the hour.
	/// </summary>
	public enum ClockHourStyle
	{
		/// <summary>12-hour clock: 0 shows as 12, 13..23 as 1..11, no AM/PM.</summary>
		Normal,
		/// <summary>24-hour clock.</summary>
		Military
	}
}
