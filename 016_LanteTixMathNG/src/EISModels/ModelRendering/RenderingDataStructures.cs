using System;
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels.ModelRendering
{
    /// <summary>
    /// Struct to tell the renderer what to paint.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    public readonly struct ElementToPaint<T>
    {
        /// <summary>
        /// Where to paint the element.
        /// </summary>
        public readonly Rectangle Bounds;
        /// <summary>
        /// The element to paint.
        /// </summary>
        public readonly CircuitElement<T> Element;
        /// <summary>
        /// The drawing geometry.
        /// </summary>
        public readonly ModelGeometry Geometry;

        /// <summary>
        /// Initializes a new instance of the <see cref="ElementToPaint{T}"/> struct.
        /// </summary>
        /// <param name="bounds">The bounds.</param>
        /// <param name="element">The element.</param>
        /// <param name="geometry">The geometry.</param>
        public ElementToPaint(Rectangle bounds, CircuitElement<T> element, ModelGeometry geometry)
        {
            Element = element;
            Bounds = bounds;
            Geometry = geometry;
        }

        /// <summary>
        /// Offsets the specified bounds.
        /// </summary>
        /// <param name="dx">The delta x.</param>
        /// <param name="dy">The delta y.</param>
        /// <returns></returns>
        public ElementToPaint<T> Offset(int dx, int dy)
        {
            // Only the position moves. The element and the geometry reference are kept.
            return new ElementToPaint<T>(Bounds.Offset(dx, dy), Element, Geometry);
        }
    }

    /// <summary>
    /// Represents a line from one point to another point.
    /// </summary>
    public readonly struct Line
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="Line"/> struct.
        /// </summary>
        /// <param name="p1">The p1.</param>
        /// <param name="p2">The p2.</param>
        public Line(Point p1, Point p2)
        {
            P1 = p1;
            P2 = p2;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Line"/> struct.
        /// </summary>
        /// <param name="x1">The x1.</param>
        /// <param name="y1">The y1.</param>
        /// <param name="x2">The x2.</param>
        /// <param name="y2">The y2.</param>
        public Line(int x1, int y1, int x2, int y2)
        {
            P1 = new Point(x1, y1);
            P2 = new Point(x2, y2);
        }

        /// <summary>
        /// First point X.
        /// </summary>
        public int X1 => P1.X;

        /// <summary>
        /// Second point X.
        /// </summary>
        public int X2 => P2.X;

        /// <summary>
        /// First point Y.
        /// </summary>
        public int Y1 => P1.Y;

        /// <summary>
        /// Second point Y.
        /// </summary>
        public int Y2 => P2.Y;

        /// <summary>
        /// Offsets the specified bounds.
        /// </summary>
        /// <param name="dx">The delta x.</param>
        /// <param name="dy">The delta y.</param>
        /// <returns></returns>
        public Line Offset(int dx, int dy)
        {
            // Both end points move by the same amount, so the length and direction of the line
            // stay the same.
            return new Line(P1.Offset(dx, dy), P2.Offset(dx, dy));
        }

        /// <summary>
        /// Scales the specified scale.
        /// </summary>
        /// <param name="scale">The scale.</param>
        /// <returns></returns>
        public Line Scale(float scale)
        {
            // Each coordinate is scaled and cut to an int separately, so the scaled line can
            // differ by one pixel from the exact value.
            return new Line(P1.Scale(scale), P2.Scale(scale));
        }

        /// <summary>
        /// The first point.
        /// </summary>
        public readonly Point P1;
        /// <summary>
        /// The second point.
        /// </summary>
        public readonly Point P2;

        /// <summary>
        /// Converts to string.
        /// </summary>
        /// <returns>
        /// A <see cref="System.String" /> that represents this instance.
        /// </returns>
        public override string ToString() => $"{P1} - {P2}";
    }

    /// <summary>
    /// Struct for lines to paint.
    /// </summary>
    public readonly struct LinesToPaint
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="LinesToPaint"/> struct.
        /// </summary>
        /// <param name="lineGroup">The line group.</param>
        /// <param name="geometry">The geometry.</param>
        public LinesToPaint(IList<Point> lineGroup, ModelGeometry geometry)
        {
            LineGroup = lineGroup;
            Geometry = geometry;
        }

        /// <summary>
        /// The line group.
        /// </summary>
        public readonly IList<Point> LineGroup;
        /// <summary>
        /// The geometry.
        /// </summary>
        public readonly ModelGeometry Geometry;
    }

    /// <summary>
    /// This class is used to define the geometry of all elements and some paint-specific parameters.
    /// Keep in mind that the LantetixLib model renderer requires an equidistant horizontal and vertical grid point and line spacing.
    /// The element width should be an odd multiple of the grid horizontal spacing.
    /// </summary>
    public class ModelGeometry
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ModelGeometry"/> class.
        /// </summary>
        public ModelGeometry()
        {
            // The default width of 37 is odd, as the class summary asks. All values are in pixels
            // at 1:1 scale.
            ElementSize = new Size(37, 14);
            ElementCableExtension = 5;
            ParallelVerticalOffset = 9;
        }

        /// <summary>
        /// Size of elements to paint.
        /// </summary>
        public Size ElementSize { get; set; }

        /// <summary>
        /// The horizontal cable extension in pixel @ 1:1 scale.
        /// </summary>
        public int ElementCableExtension { get; set; }

        /// <summary>
        /// The vertical distance in pixel @ 1:1 scale for two parallel elements.
        /// </summary>
        public int ParallelVerticalOffset { get; set; }
    }

    /// <summary>
    /// Struct for point definition.
    /// </summary>
    /// <seealso cref="System.IEquatable{Point}" />
    public readonly struct Point : IEquatable<Point>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="Point"/> struct.
        /// </summary>
        /// <param name="x">The x.</param>
        /// <param name="y">The y.</param>
        public Point(int x, int y)
        {
            X = x;
            Y = y;
        }

        /// <summary>
        /// Equalses the specified point 1.
        /// </summary>
        /// <param name="p1">The first point.</param>
        /// <param name="p2">The second point.</param>
        /// <returns>
        /// true if points are equal, otherwise false.
        /// </returns>
        public static bool operator ==(Point p1, Point p2)
        {
            // Points are compared by value, so two points with the same X and Y are equal.
            return p1.X == p2.X && p1.Y == p2.Y;
        }

        /// <summary>
        /// Not Equals the specified point 1.
        /// </summary>
        /// <param name="p1">The first point.</param>
        /// <param name="p2">The second point.</param>
        /// <returns>
        /// true if points are not equal, otherwise false.
        /// </returns>
        public static bool operator !=(Point p1, Point p2)
        {
            return p1.X != p2.X || p1.Y != p2.Y;
        }

        /// <summary>
        /// Equalses the specified other.
        /// </summary>
        /// <param name="other">The other.</param>
        /// <returns>
        /// true if the given point equals this one, otherwise false.
        /// </returns>
        public bool Equals(Point other)
        {
            return X == other.X && Y == other.Y;
        }

        /// <summary>
        /// Offsets the specified delta x.
        /// </summary>
        /// <param name="dx">The delta x.</param>
        /// <param name="dy">The delta y.</param>
        /// <returns></returns>
        public Point Offset(int dx, int dy)
        {
            return new Point(X + dx, Y + dy);
        }

        /// <summary>
        /// Scales the specified scale.
        /// </summary>
        /// <param name="scale">The scale.</param>
        /// <returns></returns>
        public Point Scale(float scale)
        {
            // The cast to int truncates toward zero. For example, X = 37 at scale 1.5 gives 55,
            // not 56, and -3 at 0.5 gives -1.
            return new Point((int)(X * scale), (int)(Y * scale));
        }

        /// <summary>
        /// X position.
        /// </summary>
        public readonly int X;
        /// <summary>
        /// Y position.
        /// </summary>
        public readonly int Y;

        /// <summary>
        /// Returns a <see cref="System.String" /> that represents this instance.
        /// </summary>
        /// <returns>
        /// A <see cref="System.String" /> that represents this instance.
        /// </returns>
        public override string ToString() => $"{{{X}, {Y}}}";

        /// <summary>
        /// Determines whether the specified <see cref="object" />, is equal to this instance.
        /// </summary>
        /// <param name="obj">The <see cref="object" /> to compare with this instance.</param>
        /// <returns>
        ///   <c>true</c> if the specified <see cref="object" /> is equal to this instance; otherwise, <c>false</c>.
        /// </returns>
        public override bool Equals(object obj)
        {
            // Anything other than a Point, including null, is not equal.
            if (!(obj is Point point))
            {
                return false;
            }
            return point.X == X && point.Y == Y;
        }

        /// <summary>
        /// Returns a hash code for this instance.
        /// </summary>
        /// <returns>
        /// A hash code for this instance, suitable for use in hashing algorithms and data structures like a hash table.
        /// </returns>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
    }

    /// <summary>
    /// Struct for rectangle definition.
    /// </summary>
    public readonly struct Rectangle
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="Rectangle"/> struct.
        /// </summary>
        /// <param name="location">The location.</param>
        /// <param name="size">The size.</param>
        public Rectangle(Point location, Size size)
        {
            Location = location;
            Size = size;
        }

        /// <summary>
        /// Gets the x coordinate.
        /// </summary>
        /// <value>
        /// The x.
        /// </value>
        public int X => Location.X;
        /// <summary>
        /// Gets the y coordinate.
        /// </summary>
        /// <value>
        /// The y.
        /// </value>
        public int Y => Location.Y;
        /// <summary>
        /// Gets the width.
        /// </summary>
        /// <value>
        /// The width.
        /// </value>
        public int Width => Size.Width;
        /// <summary>
        /// Gets the height.
        /// </summary>
        /// <value>
        /// The height.
        /// </value>
        public int Height => Size.Height;
        /// <summary>
        /// Gets the left.
        /// </summary>
        /// <value>
        /// The left.
        /// </value>
        public int Left => Location.X;
        /// <summary>
        /// Gets the right.
        /// </summary>
        /// <value>
        /// The right.
        /// </value>
        public int Right => Location.X + Size.Width;
        /// <summary>
        /// Gets the top.
        /// </summary>
        /// <value>
        /// The top.
        /// </value>
        public int Top => Location.Y;
        /// <summary>
        /// Gets the bottom.
        /// </summary>
        /// <value>
        /// The bottom.
        /// </value>
        public int Bottom => Location.Y + Size.Height;
        /// <summary>
        /// Gets the center.
        /// </summary>
        /// <value>
        /// The center.
        /// </value>
        public Point Center => new Point(X + (Width / 2), Y + (Height / 2));

        /// <summary>
        /// Offsets the specified delta x.
        /// </summary>
        /// <param name="dx">The delta x.</param>
        /// <param name="dy">The delta y.</param>
        /// <returns></returns>
        public Rectangle Offset(int dx, int dy)
        {
            return new Rectangle(Location.Offset(dx, dy), Size);
        }

        /// <summary>
        /// Scales the specified scale.
        /// </summary>
        /// <param name="scale">The scale.</param>
        /// <returns></returns>
        public Rectangle Scale(float scale)
        {
            // Location and size are scaled and truncated separately, so after scaling Right can
            // differ from scaling the unscaled Right by one pixel.
            return new Rectangle(Location.Scale(scale), Size.Scale(scale));
        }

        /// <summary>
        /// The location.
        /// </summary>
        public readonly Point Location;

        /// <summary>
        /// The size.
        /// </summary>
        public readonly Size Size;

        /// <summary>
        /// Converts to string.
        /// </summary>
        /// <returns>
        /// A <see cref="System.String" /> that represents this instance.
        /// </returns>
        public override string ToString() => $"{Location} - {Size.Width}x{Size.Height}";
    }

    /// <summary>
    /// Describes the drawing content of a rendered model.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    internal class RenderContents<T>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="RenderContents{T}"/> class.
        /// </summary>
        public RenderContents()
        {
            // Both lists are created empty and are exposed only through the IList getters below.
            lines = new List<Line>();
            elements = new List<ElementToPaint<T>>();
        }

        /// <summary>
        /// Gets the collection of elements.
        /// </summary>
        /// <returns>Collection of elements.</returns>
        public IList<ElementToPaint<T>> Elements => elements;

        /// <summary>
        /// Gets the collection of lines.
        /// </summary>
        /// <returns>Collection of lines.</returns>
        public IList<Line> Lines => lines;

        private readonly List<Line> lines;
        private readonly List<ElementToPaint<T>> elements;
    }
}
