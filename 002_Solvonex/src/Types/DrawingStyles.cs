namespace Solvonex.Types
{
	/// <summary>
	/// Basic outline of a shape.
	/// </summary>
	public enum ShapeBasic
	{
		/// <summary>Rectangle with rounded corners.</summary>
		Roundrect
	}

	/// <summary>
	/// Look of a bevel or bezel edge.
	/// </summary>
	public enum BevelStyle
	{
		/// <summary>No edge.</summary>
		None,
		/// <summary>A flat bar.</summary>
		Bar,
		/// <summary>An etched groove.</summary>
		Etched,
		/// <summary>A lowered edge.</summary>
		Lowered
	}

	/// <summary>
	/// Thickness of a bevel.
	/// </summary>
	public enum BevelThickness
	{
		/// <summary>A light (thin) bevel.</summary>
		Light
	}

	/// <summary>
	/// Three-dimensional look of an LED indicator.
	/// </summary>
	public enum IndicatorStyleLED3D
	{
		/// <summary>A reflection highlight over the lit face.</summary>
		Reflective
	}

	/// <summary>
	/// Shape of the segments of an LED bar or spiral.
	/// </summary>
	public enum SegmentsLedStyle
	{
		/// <summary>Square segments.</summary>
		Square
	}

	/// <summary>
	/// Style of a control's border.
	/// </summary>
	public enum BorderStyleControl
	{
		/// <summary>No border.</summary>
		None,
		/// <summary>A plain rectangle.</summary>
		RectangleStd,
		/// <summary>A raised edge.</summary>
		Raised,
		/// <summary>A sunken edge.</summary>
		Sunken,
		/// <summary>An etched groove.</summary>
		Etched,
		/// <summary>A raised edge with smooth shading.</summary>
		SmoothRaised,
		/// <summary>A raised button look (the released state of a touch button).</summary>
		TouchUp
	}

	/// <summary>
	/// Style of a simple border drawn by PaintArgs.
	/// </summary>
	public enum BorderStyleSimple
	{
		/// <summary>A shaded frame.</summary>
		Normal,
		/// <summary>A plain rectangle.</summary>
		RectangleStd
	}

	/// <summary>
	/// Background of odometer digits.
	/// </summary>
	public enum OdometerBackStyle
	{
		/// <summary>A single colour (BackColor1).</summary>
		Flat,
		/// <summary>A gradient from BackColor2 to BackColor1.</summary>
		Gradient
	}

	/// <summary>
	/// Look of a knob body.
	/// </summary>
	public enum KnobBodyStyle
	{
		/// <summary>A raised body.</summary>
		Raised,
		/// <summary>A raised body with an edge.</summary>
		RaisedEdge
	}
}
