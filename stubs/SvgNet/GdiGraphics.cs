// Stand-in for SvgNet's SvgNet.SvgGdi.GdiGraphics: forwards every IGraphics call to a
// System.Drawing.Graphics (screen or bitmap). Containers are kept as Save/Restore states, which
// draw the same, because Mono's libgdiplus shifts the clip a second time inside nested containers.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;

namespace SvgNet.SvgGdi
{
    public class GdiGraphics : IGraphics
    {
        private readonly Graphics g;
        private readonly Bitmap tokenBitmap = new Bitmap(1, 1);
        private readonly Graphics tokens;
        private readonly Dictionary<GraphicsContainer, GraphicsState> states = new Dictionary<GraphicsContainer, GraphicsState>();

        public GdiGraphics(Graphics g)
        {
            this.g = g;
            tokens = Graphics.FromImage(tokenBitmap);
        }

        public SmoothingMode SmoothingMode { get => g.SmoothingMode; set => g.SmoothingMode = value; }
        public TextRenderingHint TextRenderingHint { get => g.TextRenderingHint; set => g.TextRenderingHint = value; }

        public GraphicsContainer BeginContainer()
        {
            var state = g.Save();
            var token = tokens.BeginContainer();
            states[token] = state;
            return token;
        }

        public GraphicsContainer BeginContainer(Rectangle dstrect, Rectangle srcrect, GraphicsUnit unit)
            => BeginContainer((RectangleF)dstrect, (RectangleF)srcrect, unit);

        public GraphicsContainer BeginContainer(RectangleF dstrect, RectangleF srcrect, GraphicsUnit unit)
        {
            var token = BeginContainer();
            g.TranslateTransform(dstrect.X, dstrect.Y);
            g.ScaleTransform(dstrect.Width / srcrect.Width, dstrect.Height / srcrect.Height);
            g.TranslateTransform(-srcrect.X, -srcrect.Y);
            return token;
        }

        public void EndContainer(GraphicsContainer container)
        {
            if (!states.TryGetValue(container, out GraphicsState state)) return;
            states.Remove(container);
            tokens.EndContainer(container);
            g.Restore(state);
        }

        public void TranslateTransform(float dx, float dy) => g.TranslateTransform(dx, dy);
        public void TranslateTransform(float dx, float dy, MatrixOrder order) => g.TranslateTransform(dx, dy, order);
        public void ScaleTransform(float sx, float sy) => g.ScaleTransform(sx, sy);
        public void ScaleTransform(float sx, float sy, MatrixOrder order) => g.ScaleTransform(sx, sy, order);
        public void RotateTransform(float angle) => g.RotateTransform(angle);

        public void SetClip(Rectangle rect) => g.SetClip(rect);
        public void SetClip(RectangleF rect) => g.SetClip(rect);
        public void SetClip(GraphicsPath path) => g.SetClip(path);
        public void SetClip(Graphics g2) => g.SetClip(g2);
        public void SetClip(Rectangle rect, CombineMode combineMode) => g.SetClip(rect, combineMode);
        public void SetClip(RectangleF rect, CombineMode combineMode) => g.SetClip(rect, combineMode);
        public void SetClip(GraphicsPath path, CombineMode combineMode) => g.SetClip(path, combineMode);
        public void SetClip(Region region, CombineMode combineMode) => g.SetClip(region, combineMode);
        public void SetClip(Graphics g2, CombineMode combineMode) => g.SetClip(g2, combineMode);
        public void ResetClip() => g.ResetClip();
        public void ExcludeClip(Rectangle rect) => g.ExcludeClip(rect);
        public void ExcludeClip(Region region) => g.ExcludeClip(region);

        public void DrawLine(Pen pen, PointF pt1, PointF pt2) => g.DrawLine(pen, pt1, pt2);
        public void DrawLine(Pen pen, Point pt1, Point pt2) => g.DrawLine(pen, pt1, pt2);
        public void DrawLine(Pen pen, float x1, float y1, float x2, float y2) => g.DrawLine(pen, x1, y1, x2, y2);
        public void DrawLines(Pen pen, PointF[] points) => g.DrawLines(pen, points);
        public void DrawLines(Pen pen, Point[] points) => g.DrawLines(pen, points);
        public void DrawPath(Pen pen, GraphicsPath path) => g.DrawPath(pen, path);
        public void FillPath(Brush brush, GraphicsPath path) => g.FillPath(brush, path);

        public void DrawRectangle(Pen pen, Rectangle rect) => g.DrawRectangle(pen, rect);
        public void DrawRectangle(Pen pen, float x, float y, float width, float height) => g.DrawRectangle(pen, x, y, width, height);
        public void DrawRectangle(Pen pen, int x, int y, int width, int height) => g.DrawRectangle(pen, x, y, width, height);
        public void DrawRectangles(Pen pen, RectangleF[] rects) => g.DrawRectangles(pen, rects);
        public void DrawRectangles(Pen pen, Rectangle[] rects) => g.DrawRectangles(pen, rects);
        public void FillRectangle(Brush brush, Rectangle rect) => g.FillRectangle(brush, rect);
        public void FillRectangle(Brush brush, RectangleF rect) => g.FillRectangle(brush, rect);
        public void FillRectangle(Brush brush, float x, float y, float width, float height) => g.FillRectangle(brush, x, y, width, height);
        public void FillRectangle(Brush brush, int x, int y, int width, int height) => g.FillRectangle(brush, x, y, width, height);
        public void FillRectangles(Brush brush, Rectangle[] rects) => g.FillRectangles(brush, rects);
        public void FillRectangles(Brush brush, RectangleF[] rects) => g.FillRectangles(brush, rects);

        public void DrawEllipse(Pen pen, Rectangle rect) => g.DrawEllipse(pen, rect);
        public void DrawEllipse(Pen pen, RectangleF rect) => g.DrawEllipse(pen, rect);
        public void DrawEllipse(Pen pen, float x, float y, float width, float height) => g.DrawEllipse(pen, x, y, width, height);
        public void DrawEllipse(Pen pen, int x, int y, int width, int height) => g.DrawEllipse(pen, x, y, width, height);
        public void FillEllipse(Brush brush, Rectangle rect) => g.FillEllipse(brush, rect);
        public void FillEllipse(Brush brush, RectangleF rect) => g.FillEllipse(brush, rect);
        public void FillEllipse(Brush brush, float x, float y, float width, float height) => g.FillEllipse(brush, x, y, width, height);
        public void FillEllipse(Brush brush, int x, int y, int width, int height) => g.FillEllipse(brush, x, y, width, height);

        public void DrawPolygon(Pen pen, Point[] points) => g.DrawPolygon(pen, points);
        public void DrawPolygon(Pen pen, PointF[] points) => g.DrawPolygon(pen, points);
        public void FillPolygon(Brush brush, PointF[] points) => g.FillPolygon(brush, points);
        public void FillPolygon(Brush brush, Point[] points) => g.FillPolygon(brush, points);
        public void FillPolygon(Brush brush, PointF[] points, FillMode fillmode) => g.FillPolygon(brush, points, fillmode);
        public void FillPolygon(Brush brush, Point[] points, FillMode fillmode) => g.FillPolygon(brush, points, fillmode);

        public void DrawString(string s, Font font, Brush brush, PointF point) => g.DrawString(s, font, brush, point);
        public void DrawString(string s, Font font, Brush brush, PointF point, StringFormat format) => g.DrawString(s, font, brush, point, format);
        public void DrawString(string s, Font font, Brush brush, float x, float y) => g.DrawString(s, font, brush, x, y);
        public void DrawString(string s, Font font, Brush brush, float x, float y, StringFormat format) => g.DrawString(s, font, brush, x, y, format);
        public void DrawString(string s, Font font, Brush brush, RectangleF layoutRectangle) => g.DrawString(s, font, brush, layoutRectangle);
        public void DrawString(string s, Font font, Brush brush, RectangleF layoutRectangle, StringFormat format) => g.DrawString(s, font, brush, layoutRectangle, format);

        public SizeF MeasureString(string text, Font font) => g.MeasureString(text, font);
        public SizeF MeasureString(string text, Font font, int width) => g.MeasureString(text, font, width);
        public SizeF MeasureString(string text, Font font, SizeF layoutArea) => g.MeasureString(text, font, layoutArea);
        public SizeF MeasureString(string text, Font font, int width, StringFormat format) => g.MeasureString(text, font, width, format);
        public SizeF MeasureString(string text, Font font, SizeF layoutArea, StringFormat stringFormat) => g.MeasureString(text, font, layoutArea, stringFormat);
        public SizeF MeasureString(string text, Font font, PointF origin, StringFormat stringFormat) => g.MeasureString(text, font, origin, stringFormat);
        public SizeF MeasureString(string text, Font font, SizeF layoutArea, StringFormat stringFormat, out int charactersFitted, out int linesFilled)
            => g.MeasureString(text, font, layoutArea, stringFormat, out charactersFitted, out linesFilled);

        public void DrawImageUnscaled(Image image, Point point) => g.DrawImageUnscaled(image, point);
        public void DrawImageUnscaled(Image image, Rectangle rect) => g.DrawImageUnscaled(image, rect);
        public void DrawImageUnscaled(Image image, int x, int y) => g.DrawImageUnscaled(image, x, y);
        public void DrawImageUnscaled(Image image, int x, int y, int width, int height) => g.DrawImageUnscaled(image, x, y, width, height);
    }
}
