using System.ComponentModel.Design.Serialization;

namespace Solvonex.Design
{
	/// <summary>
	/// Writes a component's code between LoadingBegin() and LoadingEnd(). (Skeleton: issue 15 completes it.)
	/// </summary>
	public class LoadBeginEndSerializer : CodeDomSerializer
	{
	}
}
