/*
 * Groups drawing lines into short point chains by finding neighbours that share an endpoint. Each
 * line produces exactly one chain, so a line shared by neighbours appears in several chains. The
 * search compares every line with every other line, giving quadratic cost in the line count.
 */
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels.ModelRendering
{
    static class RenderingTools
    {
        public static IList<IList<Point>> GroupLinesThrees(IList<Line> lines)
        {
            List<IList<Point>> inners = new List<IList<Point>>();

            for(int i = 0;i < lines.Count;i++)
            {
                // A match at either end adds that neighbour's far endpoint, so chains have 2, 3 or
                // 4 points, with the line's own P1 and P2 always in the middle.
                bool hasP1 = FindConnectingLine(lines[i].P1, i, lines, out Point p1Outer);
                bool hasP2 = FindConnectingLine(lines[i].P2, i, lines, out Point p2Outer);

                if(!hasP1 && !hasP2)
                {
                    inners.Add(new Point[] { lines[i].P1, lines[i].P2 });
                    continue;
                }
                else if(hasP1 && hasP2)
                {
                    // For A (0,0)-(1,0), B (1,0)-(1,1) and C (-1,0)-(0,0), line A yields the chain
                    // (-1,0), (0,0), (1,0), (1,1).
                    List<Point> subPoints = new List<Point>() { p1Outer, lines[i].P1, lines[i].P2, p2Outer };
                    inners.Add(subPoints);
                    continue;
                }
                else if(hasP1)
                {
                    List<Point> subPoints = new List<Point>() { p1Outer, lines[i].P1, lines[i].P2 };
                    inners.Add(subPoints);
                    continue;
                }
                else
                {
                    List<Point> subPoints = new List<Point>() { lines[i].P1, lines[i].P2, p2Outer };
                    inners.Add(subPoints);
                    continue;
                }
            }

            return inners;
        }

        private static bool FindConnectingLine(Point start, int startIndex, IList<Line> lines, out Point outerPoint)
        {
            for (int i = 0; i < lines.Count; i++)
            {
                // Skipping the line's own index stops it from matching its own endpoint.
                if (startIndex == i)
                    continue;

                // Lines are scanned from index 0, and only the first line sharing the point is
                // used. Further neighbours at a junction are ignored.
                if (lines[i].P1 == start)
                {
                    outerPoint = lines[i].P2;
                    return true;
                }
                else if (lines[i].P2 == start)
                {
                    outerPoint = lines[i].P1;
                    return true;
                }
            }

            // On no match the out point is set to (0,0) only to satisfy the out parameter. Callers
            // rely on the false return, not on this value.
            outerPoint = new Point(0, 0);
            return false;
        }
    }
}
