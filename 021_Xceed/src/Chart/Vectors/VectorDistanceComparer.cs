using System.Collections;
using Xceed.Chart.GraphicsCore;

namespace Chart.Vectors
{
	/// <summary>
	/// Orders boxed int indices into the vectors array by squared distance from origin, larger
	/// distance first; origin must be set before sorting.
	/// </summary>
	internal class VectorDistanceComparer : IComparer
	{
		private Vector[] vectors;

		internal Vector origin;

		public VectorDistanceComparer(Vector[] vectors) : base()
		{
			this.vectors = vectors;
		}

		public int Compare(object x, object y)
		{
			int num = (int)x;
			int num2 = (int)y;
			Vector vector = default(Vector);
			Vector vector2 = default(Vector);
			vector.Subtract(ref origin, ref vectors[num]);
			vector2.Subtract(ref origin, ref vectors[num2]);
			float lengthSquare = vector.GetLengthSquare();
			float lengthSquare2 = vector2.GetLengthSquare();
			// Squared lengths keep the same order as distances.
			if (lengthSquare > lengthSquare2)
			{
				return -1;
			}
			if (lengthSquare < lengthSquare2)
			{
				return 1;
			}
			return 0;
		}
	}
}
