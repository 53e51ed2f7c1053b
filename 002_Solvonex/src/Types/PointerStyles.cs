namespace Solvonex.Types
{
	/// <summary>
	/// Shape of a gauge pointer.
	/// </summary>
	public enum PointerStyleGauge
	{
		/// <summary>A line with a cross bar (T).</summary>
		TLine
	}

	/// <summary>
	/// Shape of a knob's pointer.
	/// </summary>
	public enum PointerStyleKnob
	{
		/// <summary>A sunken dot.</summary>
		DotSunken
	}

	/// <summary>
	/// Shape of a slider's pointer.
	/// </summary>
	public enum PointerStyleSlider
	{
		/// <summary>A bar across the track.</summary>
		Bar
	}

	/// <summary>
	/// Look of a slider's track.
	/// </summary>
	public enum PointerTrackStyle
	{
		/// <summary>A track of two lines.</summary>
		Line,
		/// <summary>A track of one line.</summary>
		SingleLine
	}

	/// <summary>
	/// Shape of a rotary switch's pointer.
	/// </summary>
	public enum PointerStyleSwitchRotary
	{
		/// <summary>A bar across the knob.</summary>
		Bar
	}
}
