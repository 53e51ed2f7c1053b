using Solvonex.Classes;

namespace Solvonex.Delegates
{
	/// <summary>Handles the Changing and Changed events of a ValueDouble.</summary>
	public delegate void ValueDoubleEventHandler(object sender, ValueDoubleEventArgs e);

	/// <summary>Handles the Changing and Changed events of a ValueLong.</summary>
	public delegate void ValueLongEventHandler(object sender, ValueLongEventArgs e);

	/// <summary>Handles the Changing and Changed events of a ValueInteger.</summary>
	public delegate void ValueIntegerEventHandler(object sender, ValueIntegerEventArgs e);

	/// <summary>Handles the Changing and Changed events of a ValueBoolean.</summary>
	public delegate void ValueBooleanEventHandler(object sender, ValueBooleanEventArgs e);

	/// <summary>Handles the Changing and Changed events of a ValueString.</summary>
	public delegate void ValueStringEventHandler(object sender, ValueStringEventArgs e);

	/// <summary>Handles the Changing and Changed events of a ValueDateTime.</summary>
	public delegate void ValueDateTimeEventHandler(object sender, ValueDateTimeEventArgs e);
}
