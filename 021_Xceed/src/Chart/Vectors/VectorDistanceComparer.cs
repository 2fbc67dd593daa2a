/*
 * Sorts boxed integer indices into a vector array by squared distance from the settable origin
 * field, farthest first; origin must be set before sorting.
 */
using System.Collections;
using Xceed.Chart.GraphicsCore;

namespace Chart.Vectors
{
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
			int xIndex = (int)x;
			int yIndex = (int)y;
			Vector xOffset = default(Vector);
			Vector yOffset = default(Vector);
			xOffset.Subtract(ref origin, ref vectors[xIndex]);
			yOffset.Subtract(ref origin, ref vectors[yIndex]);
			float xDistanceSquare = xOffset.GetLengthSquare();
			float yDistanceSquare = yOffset.GetLengthSquare();
			// Squared lengths keep the same order as true distances without square roots; the
			// larger distance returns -1, so squared distances 9 and 4 put the first index
			// earlier.
			if (xDistanceSquare > yDistanceSquare)
			{
				return -1;
			}
			if (xDistanceSquare < yDistanceSquare)
			{
				return 1;
			}
			return 0;
		}
	}
}
