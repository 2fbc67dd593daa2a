/*
 * Renders one mesh triangle of a contour surface through GLSurfacePolygon, clipping it to a band
 * of palette levels. SetLevelRange fixes the band and its color index from the Palette. DrawFlat
 * or DrawShaded then walk the edges A→B, B→C and C→A, and each edge emits only the part whose
 * TOMoHLOboX values fall inside [lowerLevel, upperLevel], with interpolated points where a band
 * bound crosses it. ClipByLevel instead emits only the points where lowerLevel crosses the edges.
 * The level fields, colorIndex and the per-vertex idLoNPwuFo flags are state shared across these
 * calls, so the band must be set before any drawing call.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

using Xceed.Chart.Core;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using System.ComponentModel;
using System.Runtime.CompilerServices;


namespace ContourRendering
{
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    internal class ContourTriangle
    {
        /// <summary>
        /// Alpha passed with the color calls of DrawFlat and the shaded path; the colored-edge path
        /// sets colors without it.
        /// </summary>
        internal float Alpha;
        internal MeshGeometry.ContourVertex VertexA;
        internal MeshGeometry.ContourVertex VertexB;
        internal MeshGeometry.ContourVertex VertexC;
        /// <summary>
        /// Must be assigned before SetLevelRange or any drawing call, since each of them
        /// dereferences it to turn color indexes into levels or colors.
        /// </summary>
        internal Palette Palette;
        private int colorIndex;
        /// <summary>
        /// Band bounds read by every edge helper. SetLevelRange sets both, while ClipByLevel
        /// overwrites lowerLevel alone, so a drawing call made after ClipByLevel sees the new lower
        /// bound until SetLevelRange runs again.
        /// </summary>
        private double lowerLevel;
        private double upperLevel;

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal ContourTriangle()
        {
            // The corners are created up front because every drawing method dereferences all three
            // of them.
            this.VertexA = new MeshGeometry.ContourVertex();
            
            this.VertexB = new MeshGeometry.ContourVertex();

            this.VertexC = new MeshGeometry.ContourVertex();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void SetLevelRange(int colIndex1, int colIndex2)
        {
            // The band takes its color from the lower index only, and colIndex2 supplies just the
            // upper bound. Example: indexes 2 and 3 give a band between the values ril5aG6lPo
            // returns for 2 and 3, drawn with color index 2.
            this.colorIndex = colIndex1;

            this.lowerLevel = this.Palette.ril5aG6lPo(colIndex1);
            this.upperLevel = this.Palette.ril5aG6lPo(colIndex2);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void EmitNormal()
        {
            Vector normal = new Vector();

            // The normal is computed from the three corner positions and sent ahead of the
            // vertices that follow it.
            normal.CalculateNormal(ref this.VertexA.cJFo5ELdBy,
                                   ref this.VertexB.cJFo5ELdBy,
                                   ref this.VertexC.cJFo5ELdBy);

            GLSurfacePolygon.Normal(normal.x, normal.y, normal.z);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void DrawTriangle()
        {
            // Emits a normal and three vertices but opens and closes no primitive, so the caller
            // has to bracket it with a begin/end pair.
            this.EmitNormal();

            GLSurfacePolygon.Vertex(ref this.VertexA.cJFo5ELdBy);
            GLSurfacePolygon.Vertex(ref this.VertexB.cJFo5ELdBy);
            GLSurfacePolygon.Vertex(ref this.VertexC.cJFo5ELdBy);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void DrawFlat()
        {
            // Flat mode sets one color, from the band's colorIndex, before the fan; the flat edge
            // helper emits positions only.
            GLSurfacePolygon.Color(this.Palette.qa75MJJnhj(this.colorIndex), this.Alpha);

            this.VertexA.idLoNPwuFo = false;
            this.VertexB.idLoNPwuFo = false;
            this.VertexC.idLoNPwuFo = false;

            // The part of a triangle inside a band is convex, so emitting the clipped edge pieces
            // in order A→B, B→C, C→A gives a polygon that a single fan can cover.
            GLSurfacePolygon.BeginFan();

            this.EmitFlatEdge(this.VertexA, this.VertexB);
            this.EmitFlatEdge(this.VertexB, this.VertexC);
            this.EmitFlatEdge(this.VertexC, this.VertexA);

            GLSurfacePolygon.End();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void DrawShaded()
        {
            // EmitVertexOnce skips any corner whose idLoNPwuFo is already true, so the flags are
            // cleared first; otherwise a corner marked during an earlier shaded draw would be
            // dropped from this band.
            this.VertexA.idLoNPwuFo = false;
            this.VertexB.idLoNPwuFo = false;
            this.VertexC.idLoNPwuFo = false;

            GLSurfacePolygon.BeginFan();

            // Corner B ends edge A→B and starts edge B→C; EmitVertexOnce emits it on the first
            // edge only, so shared corners are not doubled in the fan.
            this.EmitShadedEdge(this.VertexA, this.VertexB);
            this.EmitShadedEdge(this.VertexB, this.VertexC);
            this.EmitShadedEdge(this.VertexC, this.VertexA);

            GLSurfacePolygon.End();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void ClipByLevel(int colIndex2)
        {
            // Only the lower bound changes; upperLevel and colorIndex keep what SetLevelRange set.
            // Points are emitted without a begin/end pair of their own.
            this.lowerLevel = this.Palette.ril5aG6lPo(colIndex2);

            // Nothing would draw
            if (this.VertexA.TOMoHLOboX == this.VertexB.TOMoHLOboX)
            {
                if (this.VertexA.TOMoHLOboX == this.VertexC.TOMoHLOboX)
                    return;

                // With A and B equal, edge A→B cannot cross the level, so only the two edges
                // meeting C are tested. Example: A=B=1, C=5, level 3 emits the midpoints of A→C
                // and B→C.
                this.EmitLevelCrossing(this.VertexA, this.VertexC);
                this.EmitLevelCrossing(this.VertexB, this.VertexC);
            }
            else if (this.VertexA.TOMoHLOboX == this.VertexC.TOMoHLOboX)
            {
                this.EmitLevelCrossing(this.VertexA, this.VertexB);
                this.EmitLevelCrossing(this.VertexC, this.VertexB);
            }
            else if (this.VertexB.TOMoHLOboX == this.VertexC.TOMoHLOboX)
            {
                this.EmitLevelCrossing(this.VertexB, this.VertexA);
                this.EmitLevelCrossing(this.VertexC, this.VertexA);
            }
            else
            {
                // All three values differ, so every edge is tested. Example: A=1, B=3, C=5, level
                // 3: A→B emits B's position (1 < 3 <= 3), B→C emits nothing (the level equals its
                // start), and C→A emits its midpoint, so the corner is reported once.
                this.EmitLevelCrossing(this.VertexA, this.VertexB);
                this.EmitLevelCrossing(this.VertexB, this.VertexC);
                this.EmitLevelCrossing(this.VertexC, this.VertexA);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void EmitClippedEdges(MeshGeometry.ContourVertex start, MeshGeometry.ContourVertex end)
        {
            // An ascending edge is first tested against the band. The start is then kept or
            // replaced by the lower crossing, and the end is kept or replaced by the upper
            // crossing. Example: values 2→6 with band [3,5] emit the points at a quarter and three
            // quarters of the edge.
            if (start.TOMoHLOboX < end.TOMoHLOboX)
            {
                // A band that only touches the edge at one end emits nothing; this is the case
                // when lowerLevel equals the end value or upperLevel equals the start value.
                if (this.lowerLevel >= end.TOMoHLOboX || this.upperLevel <= start.TOMoHLOboX)
                    return;

                if (this.lowerLevel <= start.TOMoHLOboX)
                    GLSurfacePolygon.Vertex(ref start.cJFo5ELdBy);
                else
                    this.EmitInterpolatedVertex(start, end, this.lowerLevel);

                if (this.upperLevel >= end.TOMoHLOboX)
                    GLSurfacePolygon.Vertex(ref end.cJFo5ELdBy);
                else
                    this.EmitInterpolatedVertex(start, end, this.upperLevel);
            }
            else if (start.TOMoHLOboX > end.TOMoHLOboX)
            {
                // On a descending edge, interpolation runs from end toward start so
                // EmitInterpolatedVertex sees an increasing range, yet points still come out in
                // start-to-end order. Example: 6→2 with band [3,5] emits the point at 5, then the
                // point at 3.
                if (this.lowerLevel >= start.TOMoHLOboX || this.upperLevel <= end.TOMoHLOboX)
                    return;

                if (this.upperLevel >= start.TOMoHLOboX)
                    GLSurfacePolygon.Vertex(ref start.cJFo5ELdBy);
                else
                    this.EmitInterpolatedVertex(end, start, this.upperLevel);

                if (this.lowerLevel <= end.TOMoHLOboX)
                    GLSurfacePolygon.Vertex(ref end.cJFo5ELdBy);
                else
                    this.EmitInterpolatedVertex(end, start, this.lowerLevel);
            }
            else
            {
                // On a level edge, both corners are emitted with no interpolation when their
                // common value lies in [lowerLevel, upperLevel).
                if (this.lowerLevel > start.TOMoHLOboX || this.upperLevel <= start.TOMoHLOboX)
                    return;

                GLSurfacePolygon.Vertex(ref start.cJFo5ELdBy);
                GLSurfacePolygon.Vertex(ref end.cJFo5ELdBy);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void EmitColoredEdges(MeshGeometry.ContourVertex start, MeshGeometry.ContourVertex end)
        {
            // Clips the same way as EmitClippedEdges, but each point is preceded by a color from
            // Wu151rlBwc for that point's value (a corner value or the band bound) and colorIndex.
            if (start.TOMoHLOboX < end.TOMoHLOboX)
            {
                if (this.lowerLevel >= end.TOMoHLOboX || this.upperLevel <= start.TOMoHLOboX)
                    return;

                if (this.lowerLevel <= start.TOMoHLOboX)
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(start.TOMoHLOboX, this.colorIndex));
                    GLSurfacePolygon.Vertex(ref start.cJFo5ELdBy);
                }
                else
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(this.lowerLevel, this.colorIndex));
                    this.EmitInterpolatedVertex(start, end, this.lowerLevel);
                }

                if (this.upperLevel >= end.TOMoHLOboX)
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(end.TOMoHLOboX, this.colorIndex));
                    GLSurfacePolygon.Vertex(ref end.cJFo5ELdBy);
                }
                else
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(this.upperLevel, this.colorIndex));
                    this.EmitInterpolatedVertex(start, end, this.upperLevel);
                }
            }
            else if (start.TOMoHLOboX > end.TOMoHLOboX)
            {
                if (this.lowerLevel >= start.TOMoHLOboX || this.upperLevel <= end.TOMoHLOboX)
                    return;

                if (this.upperLevel >= start.TOMoHLOboX)
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(start.TOMoHLOboX, this.colorIndex));
                    GLSurfacePolygon.Vertex(ref start.cJFo5ELdBy);
                }
                else
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(this.upperLevel, this.colorIndex));
                    this.EmitInterpolatedVertex(end, start, this.upperLevel);
                }

                if (this.lowerLevel <= end.TOMoHLOboX)
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(end.TOMoHLOboX, this.colorIndex));
                    GLSurfacePolygon.Vertex(ref end.cJFo5ELdBy);
                }
                else
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(this.lowerLevel, this.colorIndex));
                    this.EmitInterpolatedVertex(end, start, this.lowerLevel);
                }
            }
            else
            {
                if (this.lowerLevel > start.TOMoHLOboX || this.upperLevel <= start.TOMoHLOboX)
                    return;

                // Both corners share one value, so a single color call covers both.
                GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(start.TOMoHLOboX, this.colorIndex));
                GLSurfacePolygon.Vertex(ref start.cJFo5ELdBy);
                GLSurfacePolygon.Vertex(ref end.cJFo5ELdBy);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void EmitFlatEdge(MeshGeometry.ContourVertex start, MeshGeometry.ContourVertex end)
        {
            if (start.TOMoHLOboX < end.TOMoHLOboX)
            {
                if (this.lowerLevel >= end.TOMoHLOboX || this.upperLevel <= start.TOMoHLOboX)
                    return;

                // Kept corners go through the vertex's own rVsoQGutnS; only interpolated points
                // are sent to GLSurfacePolygon directly.
                if (this.lowerLevel <= start.TOMoHLOboX)
                    start.rVsoQGutnS();
                else
                    this.EmitInterpolatedVertex(start, end, this.lowerLevel);

                if (this.upperLevel >= end.TOMoHLOboX)
                    end.rVsoQGutnS();
                else
                    this.EmitInterpolatedVertex(start, end, this.upperLevel);
            }
            else if (start.TOMoHLOboX > end.TOMoHLOboX)
            {
                if (this.lowerLevel >= start.TOMoHLOboX || this.upperLevel <= end.TOMoHLOboX)
                    return;

                if (this.upperLevel >= start.TOMoHLOboX)
                    start.rVsoQGutnS();
                else
                    this.EmitInterpolatedVertex(end, start, this.upperLevel);

                if (this.lowerLevel <= end.TOMoHLOboX)
                    end.rVsoQGutnS();
                else
                    this.EmitInterpolatedVertex(end, start, this.lowerLevel);
            }
            else
            {
                if (this.lowerLevel > start.TOMoHLOboX || this.upperLevel <= start.TOMoHLOboX)
                    return;

                start.rVsoQGutnS();
                end.rVsoQGutnS();
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void EmitShadedEdge(MeshGeometry.ContourVertex start, MeshGeometry.ContourVertex end)
        {
            if (start.TOMoHLOboX < end.TOMoHLOboX)
            {
                if (this.lowerLevel >= end.TOMoHLOboX || this.upperLevel <= start.TOMoHLOboX)
                    return;

                if (this.lowerLevel <= start.TOMoHLOboX)
                    this.EmitVertexOnce(start);
                else
                {
                    // An interpolated point is colored for the band bound it lies on, while kept
                    // corners are colored and emitted inside EmitVertexOnce.
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(this.lowerLevel, this.colorIndex), this.Alpha);
                    this.EmitInterpolatedVertex(start, end, this.lowerLevel);
                }

                if (this.upperLevel >= end.TOMoHLOboX)
                    this.EmitVertexOnce(end);
                else
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(this.upperLevel, this.colorIndex), this.Alpha);
                    this.EmitInterpolatedVertex(start, end, this.upperLevel);
                }
            }
            else if (start.TOMoHLOboX > end.TOMoHLOboX)
            {
                if (this.lowerLevel >= start.TOMoHLOboX || this.upperLevel <= end.TOMoHLOboX)
                    return;

                if (this.upperLevel >= start.TOMoHLOboX)
                    this.EmitVertexOnce(start);
                else
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(this.upperLevel, this.colorIndex), this.Alpha);
                    this.EmitInterpolatedVertex(end, start, this.upperLevel);
                }

                if (this.lowerLevel <= end.TOMoHLOboX)
                    this.EmitVertexOnce(end);
                else
                {
                    GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(this.lowerLevel, this.colorIndex), this.Alpha);
                    this.EmitInterpolatedVertex(end, start, this.lowerLevel);
                }
            }
            else
            {
                if (this.lowerLevel > start.TOMoHLOboX || this.upperLevel <= start.TOMoHLOboX)
                    return;

                this.EmitVertexOnce(start);
                this.EmitVertexOnce(end);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void EmitLevelCrossing(MeshGeometry.ContourVertex start, MeshGeometry.ContourVertex end)
        {
            // There is no branch for equal values, so an edge whose two values are equal never
            // emits a crossing.
            if (start.TOMoHLOboX < end.TOMoHLOboX)
            {
                // The test is start < lowerLevel <= end; a level equal to the start value is left
                // to the edge that ends at that corner.
                if (this.lowerLevel <= start.TOMoHLOboX || this.lowerLevel > end.TOMoHLOboX)
                    return;

                this.EmitInterpolatedVertex(start, end, this.lowerLevel);
            }
            else if (start.TOMoHLOboX > end.TOMoHLOboX)
            {
                if (this.lowerLevel <= end.TOMoHLOboX || this.lowerLevel > start.TOMoHLOboX)
                    return;

                this.EmitInterpolatedVertex(end, start, this.lowerLevel);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void EmitInterpolatedVertex(MeshGeometry.ContourVertex start, MeshGeometry.ContourVertex end, double level)
        {
            // The fraction along the edge is (level − start)/(end − start). Example: start 2, end
            // 6, level 3 gives 0.25, placing the point a quarter of the way from the start
            // position. Both differences are narrowed to float first.
            float offset = (float)(level - start.TOMoHLOboX);
            float range = (float)(end.TOMoHLOboX - start.TOMoHLOboX);

            // A zero range can arise once close double values are narrowed to float; it yields
            // ratio 0, which gives the start position instead of a division by zero.
            float rat = (range == 0) ? 0f : (offset / range);

            Vector vec = new Vector(
                start.cJFo5ELdBy.x + (end.cJFo5ELdBy.x - start.cJFo5ELdBy.x) * rat,
                start.cJFo5ELdBy.y + (end.cJFo5ELdBy.y - start.cJFo5ELdBy.y) * rat,
                start.cJFo5ELdBy.z + (end.cJFo5ELdBy.z - start.cJFo5ELdBy.z) * rat);

            GLSurfacePolygon.Vertex(ref vec);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void EmitVertexOnce(MeshGeometry.ContourVertex vertex)
        {
            // The flag is set before emitting, so any later request for this corner within the
            // same fan returns here without color or vertex.
            if (vertex.idLoNPwuFo)
                return;

            vertex.idLoNPwuFo = true;

            GLSurfacePolygon.Color(this.Palette.Wu151rlBwc(vertex.TOMoHLOboX, this.colorIndex), this.Alpha);
            GLSurfacePolygon.Vertex(ref vertex.cJFo5ELdBy);
        }
    }
}
