using System.ComponentModel;
using System.ComponentModel.Design;
using Xunit;

// Tests show forms and open editor windows, which they find among the open forms: one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace System.Runtime.CompilerServices
{
	[AttributeUsage(AttributeTargets.Method, Inherited = false)]
	internal sealed class ModuleInitializerAttribute : Attribute { }
}

namespace Solvonex.Tests
{
	/// <summary>
	/// Tests begin behind the licence check: the design-time licence context is set once, before any control is made.
	/// </summary>
	internal static class LicenseContextSetup
	{
		[System.Runtime.CompilerServices.ModuleInitializer]
		internal static void Init()
		{
			LicenseManager.CurrentContext = new DesigntimeLicenseContext();
		}
	}
}
