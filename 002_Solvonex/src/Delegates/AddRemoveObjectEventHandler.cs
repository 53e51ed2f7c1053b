using Solvonex.Classes;

namespace Solvonex.Delegates
{
	/// <summary>Handles the ObjectAdded and ObjectRemoved events of a collection; e.Object is the item.</summary>
	public delegate void AddRemoveObjectEventHandler(object sender, ObjectEventArgs e);
}
