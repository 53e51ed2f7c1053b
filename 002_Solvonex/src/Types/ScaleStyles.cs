namespace Solvonex.Types
{
	/// <summary>
	/// How a scale's ticks are generated.
	/// </summary>
	public enum ScaleGeneratorStyle
	{
		/// <summary>Tick spacing is chosen from the range and the space available.</summary>
		Auto,
		/// <summary>Same value as Auto.</summary>
		AUTO = Auto,
		/// <summary>Tick spacing and counts are set by the fixed generator.</summary>
		Fixed
	}

	/// <summary>
	/// Placement of labels on an angular scale.
	/// </summary>
	public enum StringAlignmentAngular
	{
		/// <summary>Centred on the tick position.</summary>
		Center,
		/// <summary>Text runs along the radius.</summary>
		Radial,
		/// <summary>Upright text, right of the position and below it.</summary>
		RightDown,
		/// <summary>Upright text, right of the position and above it.</summary>
		RightUp,
		/// <summary>Text follows the arc.</summary>
		Spiral,
		/// <summary>Text turned with the tick angle.</summary>
		TextOrientation
	}

	/// <summary>
	/// Placement of the item labels of a discreet angular scale.
	/// </summary>
	public enum StringAlignmentDiscreetAngular
	{
		/// <summary>Labels are placed away from the centre.</summary>
		Far
	}

	/// <summary>
	/// Alignment of ticks against the scale line.
	/// </summary>
	public enum AlignmentStyle
	{
		/// <summary>On the near side of the line.</summary>
		Near,
		/// <summary>Centred on the line.</summary>
		Center,
		/// <summary>Inside the scale (towards the centre of an angular scale).</summary>
		Inside
	}

	/// <summary>
	/// Side of a linear scale the labels and ticks face.
	/// </summary>
	public enum SideDirection
	{
		/// <summary>Left (or top).</summary>
		Left,
		/// <summary>Right (or bottom).</summary>
		Right
	}

	/// <summary>
	/// Horizontal alignment of a part inside its space.
	/// </summary>
	public enum AlignmentSide
	{
		/// <summary>Left.</summary>
		Left,
		/// <summary>Centre.</summary>
		Center,
		/// <summary>Right.</summary>
		Right
	}

	/// <summary>
	/// Side of a rectangle a part is placed on.
	/// </summary>
	public enum AlignmentQuadSide
	{
		/// <summary>Left side.</summary>
		Left,
		/// <summary>Top side.</summary>
		Top,
		/// <summary>Right side.</summary>
		Right,
		/// <summary>Bottom side.</summary>
		Bottom
	}

	/// <summary>
	/// Marker drawn beside a discreet scale's labels.
	/// </summary>
	public enum MarkerStyleLabel
	{
		/// <summary>No marker.</summary>
		None,
		/// <summary>A line.</summary>
		Line
	}
}
