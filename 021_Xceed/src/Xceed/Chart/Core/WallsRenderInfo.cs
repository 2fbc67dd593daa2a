/*
 * Holds the corner coordinates and edge lines of a 3D chart's wall frame and decides which lines
 * still need drawing. BuildWalls copies four X, four Z and three Y positions from the chart and
 * builds each WallLine between two of those grid points. It then visits the chart's axes, and each
 * non-special axis that passes IsOptimizableAxis clears bMustRender on the lines at its predefined
 * position, picking them by the sizes of nearby walls. Because this is a struct and BuildWalls
 * writes its own fields, calling it on a copy leaves the original unchanged.
 */
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace Xceed.Chart.Core
{
    /// <summary>
    /// Structure containing all the walls information required for rendering.
    /// </summary>
    [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
    public struct WallsRenderInfo
    {
        /// <summary>
        /// X grid positions. In a WallLine name, aToB gives the axis the line runs along and the
        /// other two letters give its fixed indexes. Example: WallLineX2To3Y1Z2 goes from (XPos2,
        /// YPos1, ZPos2) to (XPos3, YPos1, ZPos2).
        /// </summary>
        public float XPos1;
        public float XPos2;
        public float XPos3;
        public float XPos4;

        public float ZPos1;
        public float ZPos2;
        public float ZPos3;
        public float ZPos4;

        /// <summary>
        /// There are only three Y positions, so vertical lines span Y1→2, Y2→3 or the whole Y1→3.
        /// </summary>
        public float YPos1;
        public float YPos2;
        public float YPos3;

        
        // Lines for each axis
        public WallLine WallLineZ2To3X2Y1;
        public WallLine WallLineZ2To3X2Y2;
        public WallLine WallLineZ2To3X2Y3;

        public WallLine WallLineZ2To3X3Y1;
        public WallLine WallLineZ2To3X3Y2;
        public WallLine WallLineZ2To3X3Y3;

        /// <summary>
        /// At X1 and X4, Z lines exist only at Y1 and Y3, while X2 and X3 also have one at Y2.
        /// </summary>
        public WallLine WallLineZ2To3X1Y1;
        public WallLine WallLineZ2To3X1Y3;

        public WallLine WallLineZ2To3X4Y1;
        public WallLine WallLineZ2To3X4Y3;

        /// <summary>
        /// Z1→2 segments exist only on the four outer corners X1 or X4 by Y1 or Y3.
        /// </summary>
        public WallLine WallLineZ1To2X1Y1;
        public WallLine WallLineZ1To2X1Y3;

        public WallLine WallLineZ1To2X4Y1;
        public WallLine WallLineZ1To2X4Y3;

        public WallLine WallLineX1To2Y1Z2;
        public WallLine WallLineX1To2Y1Z3;

        public WallLine WallLineX1To2Y3Z2;
        public WallLine WallLineX1To2Y3Z3;

        public WallLine WallLineX2To3Y1Z2;
        public WallLine WallLineX2To3Y1Z3;

        public WallLine WallLineX2To3Y2Z2;
        public WallLine WallLineX2To3Y2Z3;

        public WallLine WallLineX3To4Y3Z2;
        public WallLine WallLineX2To3Y3Z2;
        public WallLine WallLineX2To3Y3Z3;
        public WallLine WallLineX3To4Y3Z3;

        public WallLine WallLineX3To4Y1Z2;
        public WallLine WallLineX3To4Y1Z3;

        /// <summary>
        /// The only X line at Z1, spanning the full X1→X4 at Y3.
        /// </summary>
        public WallLine WallLineX1To4Y3Z1;

        public WallLine WallLineY1To2X2Z2;
        public WallLine WallLineY1To2X2Z3;

        public WallLine WallLineY1To2X3Z2;
        public WallLine WallLineY1To2X3Z3;

        public WallLine WallLineY1To3X1Z2;
        public WallLine WallLineY1To3X1Z3;

        public WallLine WallLineY2To3X2Z2;
        public WallLine WallLineY2To3X2Z3;

        public WallLine WallLineY2To3X3Z2;
        public WallLine WallLineY2To3X3Z3;

        public WallLine WallLineY1To3X4Z2;
        public WallLine WallLineY1To3X4Z3;

        /// <summary>
        /// Full-height lines at Z1 on the two outer X positions.
        /// </summary>
        public WallLine WallLineY1To3X1Z1;
        public WallLine WallLineY1To3X4Z1;
        /*======================================================================================*/

        /// <summary>
        /// Function that computes the wall information
        /// </summary>
        /// <param name="chart"> Reference to the Chart </param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void BuildWalls(Chart chart)
        {
            // Copy the global 3D bounds from the chart
            this.XPos2 = chart.UM8xBK4DNZ;
            // All eleven positions are assigned before any WallLine is built, since each
            // constructor receives these float values by value and would otherwise get stale ones.
            this.XPos3 = chart.nGhxJwGdYb;
            this.XPos1 = chart.rGyxflghOw;
            this.XPos4 = chart.lsDx2hWXUE;

            this.ZPos2 = chart.Qf5xqmUbFa;
            this.ZPos3 = chart.CB5xxtx55D;
            this.ZPos1 = chart.XTCx5eo2Wl;
            this.ZPos4 = chart.KWlxQYgoGp;

            this.YPos2 = chart.if2xGx9s66;
            this.YPos3 = chart.XTWx3RSBPL;
            this.YPos1 = chart.eGkxsErRAT;

            // Compute all the lines
            this.WallLineX1To2Y1Z2 = new WallLine(this.XPos1, this.YPos1, this.ZPos2, this.XPos2, this.YPos1, this.ZPos2);
            this.WallLineX1To2Y1Z3 = new WallLine(this.XPos1, this.YPos1, this.ZPos3, this.XPos2, this.YPos1, this.ZPos3);

            this.WallLineX1To2Y3Z2 = new WallLine(this.XPos1, this.YPos3, this.ZPos2, this.XPos2, this.YPos3, this.ZPos2);
            this.WallLineX1To2Y3Z3 = new WallLine(this.XPos1, this.YPos3, this.ZPos3, this.XPos2, this.YPos3, this.ZPos3);

            this.WallLineX2To3Y1Z2 = new WallLine(this.XPos2, this.YPos1, this.ZPos2, this.XPos3, this.YPos1, this.ZPos2);
            this.WallLineX2To3Y1Z3 = new WallLine(this.XPos2, this.YPos1, this.ZPos3, this.XPos3, this.YPos1, this.ZPos3);

            this.WallLineX2To3Y2Z2 = new WallLine(this.XPos2, this.YPos2, this.ZPos2, this.XPos3, this.YPos2, this.ZPos2);
            this.WallLineX2To3Y2Z3 = new WallLine(this.XPos2, this.YPos2, this.ZPos3, this.XPos3, this.YPos2, this.ZPos3);

            this.WallLineX2To3Y3Z2 = new WallLine(this.XPos2, this.YPos3, this.ZPos2, this.XPos3, this.YPos3, this.ZPos2);
            this.WallLineX2To3Y3Z3 = new WallLine(this.XPos2, this.YPos3, this.ZPos3, this.XPos3, this.YPos3, this.ZPos3);

            this.WallLineX3To4Y3Z2 = new WallLine(this.XPos3, this.YPos3, this.ZPos2, this.XPos4, this.YPos3, this.ZPos2);
            this.WallLineX3To4Y3Z3 = new WallLine(this.XPos3, this.YPos3, this.ZPos3, this.XPos4, this.YPos3, this.ZPos3);

            this.WallLineX3To4Y1Z2 = new WallLine(this.XPos3, this.YPos1, this.ZPos2, this.XPos4, this.YPos1, this.ZPos2);
            this.WallLineX3To4Y1Z3 = new WallLine(this.XPos3, this.YPos1, this.ZPos3, this.XPos4, this.YPos1, this.ZPos3);

            this.WallLineX1To4Y3Z1 = new WallLine(this.XPos1, this.YPos3, this.ZPos1, this.XPos4, this.YPos3, this.ZPos1);

            // Verticals at the inner X2 and X3 positions are split at YPos2 into lower and upper
            // halves, so a hider can drop one half or both.
            this.WallLineY1To2X2Z2 = new WallLine(this.XPos2, this.YPos1, this.ZPos2, this.XPos2, this.YPos2, this.ZPos2);
            this.WallLineY1To2X2Z3 = new WallLine(this.XPos2, this.YPos1, this.ZPos3, this.XPos2, this.YPos2, this.ZPos3);

            this.WallLineY1To2X3Z2 = new WallLine(this.XPos3, this.YPos1, this.ZPos2, this.XPos3, this.YPos2, this.ZPos2);
            this.WallLineY1To2X3Z3 = new WallLine(this.XPos3, this.YPos1, this.ZPos3, this.XPos3, this.YPos2, this.ZPos3);

            this.WallLineY1To3X1Z2 = new WallLine(this.XPos1, this.YPos1, this.ZPos2, this.XPos1, this.YPos3, this.ZPos2);
            this.WallLineY1To3X1Z3 = new WallLine(this.XPos1, this.YPos1, this.ZPos3, this.XPos1, this.YPos3, this.ZPos3);

            this.WallLineY2To3X2Z2 = new WallLine(this.XPos2, this.YPos2, this.ZPos2, this.XPos2, this.YPos3, this.ZPos2);
            this.WallLineY2To3X2Z3 = new WallLine(this.XPos2, this.YPos2, this.ZPos3, this.XPos2, this.YPos3, this.ZPos3);

            this.WallLineY2To3X3Z2 = new WallLine(this.XPos3, this.YPos2, this.ZPos2, this.XPos3, this.YPos3, this.ZPos2);
            this.WallLineY2To3X3Z3 = new WallLine(this.XPos3, this.YPos2, this.ZPos3, this.XPos3, this.YPos3, this.ZPos3);

            this.WallLineY1To3X4Z2 = new WallLine(this.XPos4, this.YPos1, this.ZPos2, this.XPos4, this.YPos3, this.ZPos2);
            this.WallLineY1To3X4Z3 = new WallLine(this.XPos4, this.YPos1, this.ZPos3, this.XPos4, this.YPos3, this.ZPos3);

            this.WallLineY1To3X1Z1 = new WallLine(this.XPos1, this.YPos3, this.ZPos1, this.XPos1, this.YPos1, this.ZPos1);
            this.WallLineY1To3X4Z1 = new WallLine(this.XPos4, this.YPos1, this.ZPos1, this.XPos4, this.YPos3, this.ZPos1);

            this.WallLineZ2To3X1Y1 = new WallLine(this.XPos1, this.YPos1, this.ZPos2, this.XPos1, this.YPos1, this.ZPos3);
            this.WallLineZ2To3X1Y3 = new WallLine(this.XPos1, this.YPos3, this.ZPos2, this.XPos1, this.YPos3, this.ZPos3);

            this.WallLineZ2To3X2Y1 = new WallLine(this.XPos2, this.YPos1, this.ZPos2, this.XPos2, this.YPos1, this.ZPos3);
            this.WallLineZ2To3X2Y2 = new WallLine(this.XPos2, this.YPos2, this.ZPos2, this.XPos2, this.YPos2, this.ZPos3);
            this.WallLineZ2To3X2Y3 = new WallLine(this.XPos2, this.YPos3, this.ZPos2, this.XPos2, this.YPos3, this.ZPos3);

            this.WallLineZ2To3X3Y1 = new WallLine(this.XPos3, this.YPos1, this.ZPos2, this.XPos3, this.YPos1, this.ZPos3);
            this.WallLineZ2To3X3Y2 = new WallLine(this.XPos3, this.YPos2, this.ZPos2, this.XPos3, this.YPos2, this.ZPos3);
            this.WallLineZ2To3X3Y3 = new WallLine(this.XPos3, this.YPos3, this.ZPos2, this.XPos3, this.YPos3, this.ZPos3);

            this.WallLineZ2To3X4Y1 = new WallLine(this.XPos4, this.YPos1, this.ZPos2, this.XPos4, this.YPos1, this.ZPos3);
            this.WallLineZ2To3X4Y3 = new WallLine(this.XPos4, this.YPos3, this.ZPos2, this.XPos4, this.YPos3, this.ZPos3);

            this.WallLineZ1To2X1Y1 = new WallLine(this.XPos1, this.YPos1, this.ZPos1, this.XPos1, this.YPos1, this.ZPos2);
            this.WallLineZ1To2X1Y3 = new WallLine(this.XPos1, this.YPos3, this.ZPos1, this.XPos1, this.YPos3, this.ZPos2);

            this.WallLineZ1To2X4Y1 = new WallLine(this.XPos4, this.YPos1, this.ZPos1, this.XPos4, this.YPos1, this.ZPos2);
            this.WallLineZ1To2X4Y3 = new WallLine(this.XPos4, this.YPos3, this.ZPos1, this.XPos4, this.YPos3, this.ZPos2);

            // Loop through all the axes in order to determine, based upon wall state and axes information,
            // which wall lines really get rendered. Special axes are ignored.
            for (int i = 0; i < chart.AJ93UMP14p.Count; i++)
            {
                // Each element is cast to Axis, so an element of another type throws
                // InvalidCastException here.
                Axis axis = (Axis)chart.AJ93UMP14p[i];

                if (axis.IsSpecialAxis()) continue;

                // An axis failing any IsOptimizableAxis condition leaves every line as built.
                if (!IsOptimizableAxis(axis)) continue;

                // Hiding only ever clears bMustRender, so two axes at the same position, or
                // overlapping sets from different positions, just clear the same flags again. A
                // position with no case here hides nothing.
                switch (axis.PredefinedPositionValue)
                {
                    case AxisPredefinedPosition.FrontLeft:
                        this.HideFrontLeftLines(chart);
                        break;

                    case AxisPredefinedPosition.FrontRight:
                        this.HideFrontRightLines(chart);
                        break;

                    case AxisPredefinedPosition.BackRight:
                        this.HideBackRightLines(chart);
                        break;

                    case AxisPredefinedPosition.FrontBottom:
                        this.HideFrontBottomLines(chart);
                        break;

                    case AxisPredefinedPosition.FrontTop:
                        this.HideFrontTopLines(chart);
                        break;

                    case AxisPredefinedPosition.BackTop:
                        this.HideBackTopLines(chart);
                        break;

                    case AxisPredefinedPosition.BottomRight:
                        this.HideBottomRightLines(chart);
                        break;

                    case AxisPredefinedPosition.TopRight:
                        this.HideTopRightLines(chart);
                        break;

                    case AxisPredefinedPosition.TopLeft:
                        this.HideTopLeftLines(chart);
                        break;
                }
            }
        }

        // Helper methods

        /// <summary>
        ///     Disables line rendering where a wall will hide them
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HideFrontLeftLines(Chart chart)
        {
            // Left wall is shown: its edge line would be hidden
            if (chart.Wall(ChartWallType.Left).RBTGK10KU1() > 0f)
            {
                this.WallLineY1To3X1Z3.bMustRender = false;

                return;
            }

            // When the left wall size is not above zero, the inner vertical at XPos2, ZPos3 is
            // hidden instead, in both halves Y1→2 and Y2→3.
            this.WallLineY1To2X2Z3.bMustRender = false;
            this.WallLineY2To3X2Z3.bMustRender = false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HideFrontRightLines(Chart chart)
        {
            // Mirrors the left case on the right side: the outer X4 line is hidden when the right
            // wall has size, otherwise the two X3 halves.
            if (chart.Wall(ChartWallType.Right).RBTGK10KU1() > 0f)
            {
                this.WallLineY1To3X4Z3.bMustRender = false;

                return;
            }

            this.WallLineY1To2X3Z3.bMustRender = false;
            this.WallLineY2To3X3Z3.bMustRender = false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HideBackRightLines(Chart chart)
        {
            // The back wall is tested before the right wall, and the first one with size above
            // zero decides. Example: back and right both above zero hide only WallLineY1To3X4Z1.
            if (chart.Wall(ChartWallType.Back).RBTGK10KU1() > 0f)
            {
                this.WallLineY1To3X4Z1.bMustRender = false;

                return;
            }

            if (chart.Wall(ChartWallType.Right).RBTGK10KU1() > 0f)
            {
                this.WallLineY1To3X4Z2.bMustRender = false;

                return;
            }

            // When neither wall has size, the inner X3 vertical at Z2 is hidden in both halves.
            this.WallLineY1To2X3Z2.bMustRender = false;
            this.WallLineY2To3X3Z2.bMustRender = false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HideFrontBottomLines(Chart chart)
        {
            float floorSize = chart.Wall(ChartWallType.Floor).RBTGK10KU1();

            // These two outer segments are hidden whatever the floor size; only the middle X2→3
            // segment depends on it.
            this.WallLineX1To2Y1Z3.bMustRender = false;
            this.WallLineX3To4Y1Z3.bMustRender = false;

            if (floorSize > 0f)
            {
                this.WallLineX2To3Y1Z3.bMustRender = false;
                return;
            }

            // With no floor size, the middle segment hidden is the one at YPos2 instead of YPos1.
            this.WallLineX2To3Y2Z3.bMustRender = false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HideFrontTopLines(Chart chart)
        {
            float frontSize = chart.Wall(ChartWallType.Front).RBTGK10KU1();

            // Only an exactly zero front size hides the three top segments at Y3, Z3, which
            // together span X1→X4; any other value leaves every line.
            if (frontSize == 0f)
            {
                this.WallLineX1To2Y3Z3.bMustRender = false;
                this.WallLineX2To3Y3Z3.bMustRender = false;
                this.WallLineX3To4Y3Z3.bMustRender = false;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HideBackTopLines(Chart chart)
        {
            // A back wall with size hides the single full-width line at Z1. Without one, the three
            // Z2 segments that together span X1→X4 are hidden instead.
            if (chart.Wall(ChartWallType.Back).RBTGK10KU1() > 0f)
            {
                this.WallLineX1To4Y3Z1.bMustRender = false;

                return;
            }

            this.WallLineX2To3Y3Z2.bMustRender = false;
            this.WallLineX1To2Y3Z2.bMustRender = false;
            this.WallLineX3To4Y3Z2.bMustRender = false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HideBottomRightLines(Chart chart)
        {
            float floorSize = chart.Wall(ChartWallType.Floor).RBTGK10KU1();
            float rightSize = chart.Wall(ChartWallType.Right).RBTGK10KU1();

            // The Z1→2 segment at the bottom right corner is always hidden, then the right wall is
            // checked before the floor. Example: right size 0 and floor size 5 hide
            // WallLineZ1To2X4Y1 and WallLineZ2To3X3Y1.
            this.WallLineZ1To2X4Y1.bMustRender = false;

            if (rightSize > 0f)
            {
                this.WallLineZ2To3X4Y1.bMustRender = false;

                return;
            }

            if (floorSize > 0f)
            {
                this.WallLineZ2To3X3Y1.bMustRender = false;

                return;
            }

            // When neither the right wall nor the floor has size, the Z line at XPos3, YPos2 is
            // hidden.
            this.WallLineZ2To3X3Y2.bMustRender = false;
        }
        /// <summary>
        /// Always hides the Z1→2 segment at X1, Y3. The left wall's size then picks the outer Z2→3
        /// line at X1 when above zero, otherwise the inner one at X2.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HideTopLeftLines(Chart chart)
        {
            float leftSize = chart.Wall(ChartWallType.Left).RBTGK10KU1();

            this.WallLineZ1To2X1Y3.bMustRender = false;

            if (leftSize > 0f)
            {
                this.WallLineZ2To3X1Y3.bMustRender = false;

                return;
            }

            this.WallLineZ2To3X2Y3.bMustRender = false;
        }

        /// <summary>
        /// Follows the top-left pattern on the X4 side. The Z1→2 segment at X4, Y3 is always
        /// hidden, then the outer X4 line when the right wall has size, otherwise the inner X3
        /// line.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HideTopRightLines(Chart chart)
        {
            float rightSize = chart.Wall(ChartWallType.Right).RBTGK10KU1();

            this.WallLineZ1To2X4Y3.bMustRender = false;

            if (rightSize > 0f)
            {
                this.WallLineZ2To3X4Y3.bMustRender = false;

                return;
            }

            this.WallLineZ2To3X3Y3.bMustRender = false;
        }
        /*==================================================================================================================================================*/

        /// <summary>
        ///     Determines whether this Axis meets the requirements for hiding the wall lines it covers
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool IsOptimizableAxis(Axis axis)
        {
            // All six conditions must hold. They are checked left to right with short-circuiting,
            // so the SyncRequests methods are called only when the earlier tests pass. The two
            // ruler values must be exactly 0 and 100, and each SyncRequests call must return null.
            return axis.oynesugeVg
                && axis.PositionOffsetValue == 0
                && axis.RulerInstance.dlHBwZFmlj == 0 && axis.RulerInstance.VF4BVNJG1L == 100
                && axis.SyncRequests.AaWBeg9Xdb() == null
                && axis.SyncRequests.K1uBmVwq2t() == null
                && axis.SyncRequests.JygBuKE6jm() == null;
        }
    }
}
