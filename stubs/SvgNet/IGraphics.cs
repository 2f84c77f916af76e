// Stand-in for SvgNet's SvgNet.SvgGdi.IGraphics (the SvgNet library is not served):
// the drawing calls of System.Drawing.Graphics that the chart painters use, so one painting
// code serves the screen, bitmaps (GdiGraphics) and SVG text (SvgGraphics).
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;

namespace SvgNet.SvgGdi
{
    public interface IGraphics
    {
        SmoothingMode SmoothingMode { get; set; }
        TextRenderingHint TextRenderingHint { get; set; }

        GraphicsContainer BeginContainer();
        GraphicsContainer BeginContainer(Rectangle dstrect, Rectangle srcrect, GraphicsUnit unit);
        GraphicsContainer BeginContainer(RectangleF dstrect, RectangleF srcrect, GraphicsUnit unit);
        void EndContainer(GraphicsContainer container);

        void TranslateTransform(float dx, float dy);
        void TranslateTransform(float dx, float dy, MatrixOrder order);
        void ScaleTransform(float sx, float sy);
        void ScaleTransform(float sx, float sy, MatrixOrder order);
        void RotateTransform(float angle);

        void SetClip(Rectangle rect);
        void SetClip(RectangleF rect);
        void SetClip(GraphicsPath path);
        void SetClip(Graphics g);
        void SetClip(Rectangle rect, CombineMode combineMode);
        void SetClip(RectangleF rect, CombineMode combineMode);
        void SetClip(GraphicsPath path, CombineMode combineMode);
        void SetClip(Region region, CombineMode combineMode);
        void SetClip(Graphics g, CombineMode combineMode);
        void ResetClip();
        void ExcludeClip(Rectangle rect);
        void ExcludeClip(Region region);

        void DrawLine(Pen pen, PointF pt1, PointF pt2);
        void DrawLine(Pen pen, Point pt1, Point pt2);
        void DrawLine(Pen pen, float x1, float y1, float x2, float y2);
        void DrawLines(Pen pen, PointF[] points);
        void DrawLines(Pen pen, Point[] points);
        void DrawPath(Pen pen, GraphicsPath path);
        void FillPath(Brush brush, GraphicsPath path);

        void DrawRectangle(Pen pen, Rectangle rect);
        void DrawRectangle(Pen pen, float x, float y, float width, float height);
        void DrawRectangle(Pen pen, int x, int y, int width, int height);
        void DrawRectangles(Pen pen, RectangleF[] rects);
        void DrawRectangles(Pen pen, Rectangle[] rects);
        void FillRectangle(Brush brush, Rectangle rect);
        void FillRectangle(Brush brush, RectangleF rect);
        void FillRectangle(Brush brush, float x, float y, float width, float height);
        void FillRectangle(Brush brush, int x, int y, int width, int height);
        void FillRectangles(Brush brush, Rectangle[] rects);
        void FillRectangles(Brush brush, RectangleF[] rects);

        void DrawEllipse(Pen pen, Rectangle rect);
        void DrawEllipse(Pen pen, RectangleF rect);
        void DrawEllipse(Pen pen, float x, float y, float width, float height);
        void DrawEllipse(Pen pen, int x, int y, int width, int height);
        void FillEllipse(Brush brush, Rectangle rect);
        void FillEllipse(Brush brush, RectangleF rect);
        void FillEllipse(Brush brush, float x, float y, float width, float height);
        void FillEllipse(Brush brush, int x, int y, int width, int height);

        void DrawPolygon(Pen pen, Point[] points);
        void DrawPolygon(Pen pen, PointF[] points);
        void FillPolygon(Brush brush, PointF[] points);
        void FillPolygon(Brush brush, Point[] points);
        void FillPolygon(Brush brush, PointF[] points, FillMode fillmode);
        void FillPolygon(Brush brush, Point[] points, FillMode fillmode);

        void DrawString(string s, Font font, Brush brush, PointF point);
        void DrawString(string s, Font font, Brush brush, PointF point, StringFormat format);
        void DrawString(string s, Font font, Brush brush, float x, float y);
        void DrawString(string s, Font font, Brush brush, float x, float y, StringFormat format);
        void DrawString(string s, Font font, Brush brush, RectangleF layoutRectangle);
        void DrawString(string s, Font font, Brush brush, RectangleF layoutRectangle, StringFormat format);

        SizeF MeasureString(string text, Font font);
        SizeF MeasureString(string text, Font font, int width);
        SizeF MeasureString(string text, Font font, SizeF layoutArea);
        SizeF MeasureString(string text, Font font, int width, StringFormat format);
        SizeF MeasureString(string text, Font font, SizeF layoutArea, StringFormat stringFormat);
        SizeF MeasureString(string text, Font font, PointF origin, StringFormat stringFormat);
        SizeF MeasureString(string text, Font font, SizeF layoutArea, StringFormat stringFormat, out int charactersFitted, out int linesFilled);

        void DrawImageUnscaled(Image image, Point point);
        void DrawImageUnscaled(Image image, Rectangle rect);
        void DrawImageUnscaled(Image image, int x, int y);
        void DrawImageUnscaled(Image image, int x, int y, int width, int height);
    }

    /// <summary>Thrown by SvgGraphics for a call it cannot express in SVG.</summary>
    public class SvgGdiNotImpl : System.Exception
    {
        public SvgGdiNotImpl(string method) : base("SvgGraphics cannot express " + method) { Method = method; }
        public string Method { get; }
    }
}

namespace SvgNet.SvgTypes
{
    /// <summary>Stand-in for SvgNet's colour type; only imported by the callers.</summary>
    public class SvgColour { }
}
