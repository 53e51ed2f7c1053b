namespace Solvonex.Types
{
	/// <summary>
	/// How the mouse turns a knob.
	/// </summary>
	public enum MouseControlStyleKnob
	{
		/// <summary>The value follows the absolute angle of the mouse around the centre.</summary>
		DragToDestination,
		/// <summary>The value turns by the angle the mouse is dragged through.</summary>
		IncrementalAngle
	}

	/// <summary>
	/// How the mouse moves a slider.
	/// </summary>
	public enum MouseControlStyleSlider
	{
		/// <summary>A click moves the pointer to the clicked position.</summary>
		ClickToGoto,
		/// <summary>Dragging changes the value per pixel moved.</summary>
		DragPerPixel
	}

	/// <summary>
	/// How the mouse works a panel switch.
	/// </summary>
	public enum MouseControlStyleSwitchPanel
	{
		/// <summary>Only clicks on a position's label select it.</summary>
		ClickLabel,
		/// <summary>Only turning the pointer selects a position.</summary>
		Rotate,
		/// <summary>Label clicks and turning the pointer both select.</summary>
		All
	}

	/// <summary>
	/// How the mouse works a toggle switch.
	/// </summary>
	public enum MouseControlStyleSwitchToggle
	{
		/// <summary>Any click toggles the switch.</summary>
		ClickToToggle,
		/// <summary>A click on a side sets the switch to that side.</summary>
		ClickDestination,
		/// <summary>The lever is dragged to a side.</summary>
		DragToDestination
	}

	/// <summary>
	/// How the mouse works a slide switch.
	/// </summary>
	public enum MouseControlStyleSwitchSlider
	{
		/// <summary>A click moves the switch to the clicked position.</summary>
		ClickToGoto,
		/// <summary>The pointer is dragged to a position.</summary>
		DragToDestination
	}

	/// <summary>
	/// How the mouse works a rotary switch.
	/// </summary>
	public enum MouseControlStyleSwitchRotary
	{
		/// <summary>A press jumps to the nearest position.</summary>
		Rotate,
		/// <summary>The pointer follows the mouse while the button is held.</summary>
		DragToDestination
	}

	/// <summary>
	/// Momentary behaviour of a push switch.
	/// </summary>
	public enum SwitchMomentaryStyle
	{
		/// <summary>Not momentary: the value toggles on release inside the switch.</summary>
		None,
		/// <summary>The value is true while pressed and false on release.</summary>
		Value
	}
}
