/*
 * Pairs a display name with a PredefinedProjection value, and ToString returns the name, so the
 * object reads as that name wherever it is turned into text.
 */
namespace Charting.Projections
{
	internal class NamedProjection
	{
		internal string Name;

		internal Xceed.Chart.GraphicsCore.PredefinedProjection Projection;

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal NamedProjection(string name, Xceed.Chart.GraphicsCore.PredefinedProjection projection)
		{
			Name = name;
			Projection = projection;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public override string ToString()
		{
			// Returns null if the object was built with a null name.
			return Name;
		}
	}
}
