using System.Drawing;

namespace Xceed.Chart.GraphicsCore
{
	// Summary:
	//     Tells an AGPoint what shape to draw.
	public enum AGPointShape
	{
		// Summary:
		//     Draws points as small circles.
		Circle = 0,
		// Summary:
		//     Draws points as small squares.
		Rectangle = 1,
		// Summary:
		//     Draws points as lines.
		Line = 2
	}
}
