namespace Solvonex.Types
{
	/// <summary>
	/// Notation of the text that TextFormatDoubleAll makes of a double.
	/// </summary>
	public enum TextFormatDoubleStyle
	{
		/// <summary>Fixed-point notation, never an exponent; PrecisionStyle sets the decimals; UnitsText follows.</summary>
		Fixed,
		/// <summary>The general notation of a double: an exponent only from 1E+15 up or below 1E-05; PrecisionStyle sets the decimals; UnitsText follows.</summary>
		Double,
		/// <summary>General notation, as Double.</summary>
		GENERAL,
		/// <summary>Fixed-point for magnitudes from 0.001 up to 1,000,000 (and zero), scientific outside them, so scale labels stay short; PrecisionStyle sets the decimals; UnitsText follows.</summary>
		Auto,
		/// <summary>Every significant digit (up to 15), PrecisionStyle ignored, no UnitsText.</summary>
		All,
		/// <summary>As All, followed by UnitsText.</summary>
		AllWithUnits
	}

	/// <summary>
	/// How TextFormatDoubleAll.Precision limits the digits after the decimal point.
	/// </summary>
	public enum PrecisionStyle
	{
		/// <summary>Exactly Precision decimal places.</summary>
		Fixed,
		/// <summary>Exactly Precision decimal places.</summary>
		Places,
		/// <summary>At most Precision decimal places; trailing zeros are dropped.</summary>
		MaxDecimalPlaces,
		/// <summary>Same value as MaxDecimalPlaces.</summary>
		MAXIMUM = MaxDecimalPlaces,
		/// <summary>Precision is ignored; as many decimals as the value needs, up to 15 significant digits.</summary>
		Auto,
		/// <summary>Precision is ignored; every digit the double holds (round-trip text).</summary>
		Unformatted
	}

	/// <summary>
	/// Number base of the text that TextFormatInteger makes of a whole number.
	/// </summary>
	public enum TextFormatIntegerStyle
	{
		/// <summary>Base 10.</summary>
		Decimal,
		/// <summary>Same value as Decimal.</summary>
		Base10 = Decimal,
		/// <summary>Base 16, digits 0-9 and A-F.</summary>
		Hex,
		/// <summary>Same value as Hex.</summary>
		Hexadecimal = Hex,
		/// <summary>Base 8.</summary>
		Octal,
		/// <summary>Base 2.</summary>
		Binary
	}

	/// <summary>
	/// Character that fills the leading digit positions of a fixed-width number.
	/// </summary>
	public enum LeadingStyle
	{
		/// <summary>Leading positions are spaces (blank digits).</summary>
		Space,
		/// <summary>Same value as Space.</summary>
		Blank = Space,
		/// <summary>Leading positions are zeros.</summary>
		Zero
	}

	/// <summary>
	/// Which way a text shadow is shifted.
	/// </summary>
	public enum ShadowStyle
	{
		/// <summary>No shadow.</summary>
		None,
		/// <summary>The shadow is shifted down and right.</summary>
		Right,
		/// <summary>The shadow is shifted up and left.</summary>
		Left
	}

	/// <summary>
	/// Rotation of a control's content in quarter turns.
	/// </summary>
	public enum RotationQuad
	{
		/// <summary>Not rotated.</summary>
		None,
		/// <summary>Turned a quarter to the left (text reads upwards).</summary>
		Left90,
		/// <summary>Turned upside down.</summary>
		Rotate180,
		/// <summary>Turned a quarter to the right (text reads downwards).</summary>
		Right90
	}

	/// <summary>
	/// Rotation of scale labels.
	/// </summary>
	public enum TextRotation
	{
		/// <summary>Labels are not rotated.</summary>
		None,
		/// <summary>Same value as None.</summary>
		Rotate0 = None,
		/// <summary>Labels follow the direction of the scale.</summary>
		Varying
	}
}
