// Stand-in for SvgNet's SvgNet.SvgGdi.SvgGraphics: records the IGraphics calls as SVG elements
// (transforms and containers as matrices, clips as nested clip-path groups) and writes them as
// one SVG document with WriteSVGString(). Text is measured with GDI+ on a 1x1 bitmap.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;
using System.Globalization;
using System.IO;
using System.Text;

namespace SvgNet.SvgGdi
{
    public class SvgGraphics : IGraphics
    {
        private class State
        {
            public Matrix Transform;
            public List<string> Clips;
            public SmoothingMode Smoothing;
            public TextRenderingHint Hint;
        }

        private readonly StringBuilder defs = new StringBuilder();
        private readonly StringBuilder body = new StringBuilder();
        private readonly Bitmap measureBitmap = new Bitmap(1, 1);
        private readonly Graphics measure;
        private readonly Dictionary<GraphicsContainer, State> containers = new Dictionary<GraphicsContainer, State>();
        private Matrix transform = new Matrix();
        private List<string> clips = new List<string>();
        private readonly Dictionary<string, RectangleF> clipBounds = new Dictionary<string, RectangleF>();
        private int nextId;
        private float maxX, maxY;

        public SvgGraphics()
        {
            measure = Graphics.FromImage(measureBitmap);
        }

        public SmoothingMode SmoothingMode { get; set; } = SmoothingMode.Default;
        public TextRenderingHint TextRenderingHint { get => measure.TextRenderingHint; set => measure.TextRenderingHint = value; }

        /// <summary>The whole SVG document; its size covers everything drawn.</summary>
        public string WriteSVGString()
        {
            var sb = new StringBuilder();
            int w = (int)Math.Ceiling(Math.Max(1, maxX)), h = (int)Math.Ceiling(Math.Max(1, maxY));
            sb.Append("<?xml version=\"1.0\" encoding=\"utf-8\"?>\n");
            sb.AppendFormat(CultureInfo.InvariantCulture,
                "<svg xmlns=\"http://www.w3.org/2000/svg\" xmlns:xlink=\"http://www.w3.org/1999/xlink\" version=\"1.1\" width=\"{0}\" height=\"{1}\" viewBox=\"0 0 {0} {1}\">\n", w, h);
            if (defs.Length > 0) sb.Append("<defs>\n").Append(defs).Append("</defs>\n");
            sb.Append(body);
            sb.Append("</svg>\n");
            return sb.ToString();
        }

        // ---- state ----
        public GraphicsContainer BeginContainer()
        {
            var c = measure.BeginContainer();
            containers[c] = new State { Transform = transform.Clone(), Clips = new List<string>(clips), Smoothing = SmoothingMode, Hint = TextRenderingHint };
            return c;
        }

        public GraphicsContainer BeginContainer(Rectangle dstrect, Rectangle srcrect, GraphicsUnit unit)
            => BeginContainer((RectangleF)dstrect, (RectangleF)srcrect, unit);

        public GraphicsContainer BeginContainer(RectangleF dstrect, RectangleF srcrect, GraphicsUnit unit)
        {
            if (unit != GraphicsUnit.Pixel) throw new SvgGdiNotImpl("BeginContainer(unit " + unit + ")");
            var c = BeginContainer();
            transform.Translate(dstrect.X, dstrect.Y);
            transform.Scale(dstrect.Width / srcrect.Width, dstrect.Height / srcrect.Height);
            transform.Translate(-srcrect.X, -srcrect.Y);
            return c;
        }

        public void EndContainer(GraphicsContainer container)
        {
            if (!containers.TryGetValue(container, out State s)) return;
            containers.Remove(container);
            measure.EndContainer(container);
            transform = s.Transform;
            clips = s.Clips;
            SmoothingMode = s.Smoothing;
            TextRenderingHint = s.Hint;
        }

        public void TranslateTransform(float dx, float dy) => transform.Translate(dx, dy);
        public void TranslateTransform(float dx, float dy, MatrixOrder order) => transform.Translate(dx, dy, order);
        public void ScaleTransform(float sx, float sy) => transform.Scale(sx, sy);
        public void ScaleTransform(float sx, float sy, MatrixOrder order) => transform.Scale(sx, sy, order);
        public void RotateTransform(float angle) => transform.Rotate(angle);

        // ---- clipping ----
        private void AddClip(GraphicsPath userPath, CombineMode mode)
        {
            if (mode != CombineMode.Replace && mode != CombineMode.Intersect)
                throw new SvgGdiNotImpl("SetClip(CombineMode." + mode + ")");
            using (var p = (GraphicsPath)userPath.Clone())
            {
                p.Transform(transform);
                string id = "clip" + (nextId++);
                clipBounds[id] = p.GetBounds();
                defs.Append("<clipPath id=\"").Append(id).Append("\"><path d=\"").Append(PathData(p)).Append("\"")
                    .Append(p.FillMode == FillMode.Alternate ? " clip-rule=\"evenodd\"" : "").Append("/></clipPath>\n");
                if (mode == CombineMode.Replace) clips = new List<string>();
                else clips = new List<string>(clips);
                clips.Add(id);
            }
        }

        private void AddClip(RectangleF r, CombineMode mode)
        {
            using (var p = new GraphicsPath()) { p.AddRectangle(r); AddClip(p, mode); }
        }

        public void SetClip(Rectangle rect) => AddClip(rect, CombineMode.Replace);
        public void SetClip(RectangleF rect) => AddClip(rect, CombineMode.Replace);
        public void SetClip(GraphicsPath path) => AddClip(path, CombineMode.Replace);
        public void SetClip(Graphics g) => throw new SvgGdiNotImpl("SetClip(Graphics)");
        public void SetClip(Rectangle rect, CombineMode combineMode) => AddClip(rect, combineMode);
        public void SetClip(RectangleF rect, CombineMode combineMode) => AddClip(rect, combineMode);
        public void SetClip(GraphicsPath path, CombineMode combineMode) => AddClip(path, combineMode);
        public void SetClip(Region region, CombineMode combineMode) => throw new SvgGdiNotImpl("SetClip(Region)");
        public void SetClip(Graphics g, CombineMode combineMode) => throw new SvgGdiNotImpl("SetClip(Graphics)");
        public void ResetClip() => clips = new List<string>();
        public void ExcludeClip(Rectangle rect) => throw new SvgGdiNotImpl("ExcludeClip");
        public void ExcludeClip(Region region) => throw new SvgGdiNotImpl("ExcludeClip");

        // ---- output helpers ----
        private static string N(double v) => v.ToString("0.###", CultureInfo.InvariantCulture);

        private static string Colour(Color c) => "#" + c.R.ToString("x2") + c.G.ToString("x2") + c.B.ToString("x2");

        private static string Esc(string s) => s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("\"", "&quot;");

        private string TransformAttr()
        {
            if (transform.IsIdentity) return "";
            var e = transform.Elements;
            return " transform=\"matrix(" + N(e[0]) + " " + N(e[1]) + " " + N(e[2]) + " " + N(e[3]) + " " + N(e[4]) + " " + N(e[5]) + ")\"";
        }

        private void Extend(params PointF[] pts)
        {
            var a = (PointF[])pts.Clone();
            transform.TransformPoints(a);
            foreach (var c in clips)
            {
                // What lies outside the clip is not seen, so it does not grow the document.
                var r = clipBounds[c];
                for (int i = 0; i < a.Length; i++)
                    a[i] = new PointF(Math.Max(r.Left, Math.Min(r.Right, a[i].X)), Math.Max(r.Top, Math.Min(r.Bottom, a[i].Y)));
            }
            foreach (var p in a)
            {
                if (!float.IsNaN(p.X) && !float.IsInfinity(p.X)) maxX = Math.Max(maxX, Math.Min(p.X, 100000));
                if (!float.IsNaN(p.Y) && !float.IsInfinity(p.Y)) maxY = Math.Max(maxY, Math.Min(p.Y, 100000));
            }
        }

        private void Emit(string element)
        {
            foreach (var c in clips) body.Append("<g clip-path=\"url(#").Append(c).Append(")\">");
            body.Append(element);
            for (int i = 0; i < clips.Count; i++) body.Append("</g>");
            body.Append('\n');
        }

        private string StrokeAttr(Pen pen)
        {
            var sb = new StringBuilder();
            sb.Append(" fill=\"none\" stroke=\"").Append(Colour(pen.Color)).Append('"');
            if (pen.Color.A < 255) sb.Append(" stroke-opacity=\"").Append(N(pen.Color.A / 255.0)).Append('"');
            float w = Math.Max(pen.Width, 1f / Math.Max(1e-6f, Scale()));
            sb.Append(" stroke-width=\"").Append(N(w)).Append('"');
            string dash = null;
            switch (pen.DashStyle)
            {
                case DashStyle.Dash: dash = N(3 * w) + "," + N(w); break;
                case DashStyle.Dot: dash = N(w) + "," + N(w); break;
                case DashStyle.DashDot: dash = N(3 * w) + "," + N(w) + "," + N(w) + "," + N(w); break;
                case DashStyle.DashDotDot: dash = N(3 * w) + "," + N(w) + "," + N(w) + "," + N(w) + "," + N(w) + "," + N(w); break;
                case DashStyle.Custom:
                    var parts = new List<string>();
                    foreach (var d in pen.DashPattern) parts.Add(N(d * w));
                    dash = string.Join(",", parts); break;
            }
            if (dash != null) sb.Append(" stroke-dasharray=\"").Append(dash).Append('"');
            if (pen.StartCap == LineCap.Round || pen.EndCap == LineCap.Round) sb.Append(" stroke-linecap=\"round\"");
            if (pen.LineJoin == LineJoin.Round) sb.Append(" stroke-linejoin=\"round\"");
            else if (pen.LineJoin == LineJoin.Bevel) sb.Append(" stroke-linejoin=\"bevel\"");
            return sb.ToString();
        }

        private float Scale()
        {
            var e = transform.Elements;
            return (float)Math.Sqrt(Math.Abs(e[0] * e[3] - e[1] * e[2]));
        }

        private string FillAttr(Brush brush)
        {
            switch (brush)
            {
                case SolidBrush sb:
                    return " fill=\"" + Colour(sb.Color) + "\"" + (sb.Color.A < 255 ? " fill-opacity=\"" + N(sb.Color.A / 255.0) + "\"" : "");
                case LinearGradientBrush lg:
                    {
                        string id = "grad" + (nextId++);
                        var r = lg.Rectangle;
                        var c = lg.LinearColors;
                        defs.Append("<linearGradient id=\"").Append(id).Append("\" gradientUnits=\"userSpaceOnUse\" x1=\"").Append(N(r.Left)).Append("\" y1=\"").Append(N(r.Top))
                            .Append("\" x2=\"").Append(N(r.Right)).Append("\" y2=\"").Append(N(r.Bottom)).Append("\">")
                            .Append("<stop offset=\"0\" stop-color=\"").Append(Colour(c[0])).Append("\" stop-opacity=\"").Append(N(c[0].A / 255.0)).Append("\"/>")
                            .Append("<stop offset=\"1\" stop-color=\"").Append(Colour(c[1])).Append("\" stop-opacity=\"").Append(N(c[1].A / 255.0)).Append("\"/>")
                            .Append("</linearGradient>\n");
                        return " fill=\"url(#" + id + ")\"";
                    }
                case HatchBrush hb:
                    return " fill=\"" + Colour(hb.ForegroundColor) + "\"";
                default:
                    throw new SvgGdiNotImpl("Fill with " + brush.GetType().Name);
            }
        }

        private static string PathData(GraphicsPath path)
        {
            if (path.PointCount == 0) return "";
            var pts = path.PathPoints;
            var types = path.PathTypes;
            var sb = new StringBuilder();
            for (int i = 0; i < pts.Length; i++)
            {
                int t = types[i] & 0x07;
                if (t == 0) sb.Append('M').Append(N(pts[i].X)).Append(' ').Append(N(pts[i].Y)).Append(' ');
                else if (t == 1) sb.Append('L').Append(N(pts[i].X)).Append(' ').Append(N(pts[i].Y)).Append(' ');
                else if (t == 3 && i + 2 < pts.Length)
                {
                    sb.Append('C');
                    for (int k = 0; k < 3; k++) sb.Append(N(pts[i + k].X)).Append(' ').Append(N(pts[i + k].Y)).Append(' ');
                    i += 2;
                }
                if ((types[i] & 0x80) != 0) sb.Append("Z ");
            }
            return sb.ToString().TrimEnd();
        }

        private static string Points(PointF[] pts)
        {
            var sb = new StringBuilder();
            foreach (var p in pts) sb.Append(N(p.X)).Append(',').Append(N(p.Y)).Append(' ');
            return sb.ToString().TrimEnd();
        }

        private static PointF[] ToF(Point[] pts) => Array.ConvertAll(pts, p => (PointF)p);

        // ---- lines and shapes ----
        public void DrawLine(Pen pen, PointF pt1, PointF pt2) => DrawLine(pen, pt1.X, pt1.Y, pt2.X, pt2.Y);
        public void DrawLine(Pen pen, Point pt1, Point pt2) => DrawLine(pen, pt1.X, pt1.Y, pt2.X, pt2.Y);
        public void DrawLine(Pen pen, float x1, float y1, float x2, float y2)
        {
            Extend(new PointF(x1, y1), new PointF(x2, y2));
            Emit("<line x1=\"" + N(x1) + "\" y1=\"" + N(y1) + "\" x2=\"" + N(x2) + "\" y2=\"" + N(y2) + "\"" + StrokeAttr(pen) + TransformAttr() + "/>");
            if (pen.EndCap == LineCap.ArrowAnchor) Arrow(pen, x1, y1, x2, y2);
            if (pen.StartCap == LineCap.ArrowAnchor) Arrow(pen, x2, y2, x1, y1);
        }

        private void Arrow(Pen pen, float fromX, float fromY, float x, float y)
        {
            double a = Math.Atan2(y - fromY, x - fromX), len = 4 * pen.Width, half = 2 * pen.Width;
            var bx = x - len * Math.Cos(a); var by = y - len * Math.Sin(a);
            var pts = new[] {
                new PointF(x, y),
                new PointF((float)(bx + half * Math.Sin(a)), (float)(by - half * Math.Cos(a))),
                new PointF((float)(bx - half * Math.Sin(a)), (float)(by + half * Math.Cos(a))) };
            using (var b = new SolidBrush(pen.Color)) FillPolygon(b, pts);
        }

        public void DrawLines(Pen pen, PointF[] points)
        {
            Extend(points);
            Emit("<polyline points=\"" + Points(points) + "\"" + StrokeAttr(pen) + TransformAttr() + "/>");
        }
        public void DrawLines(Pen pen, Point[] points) => DrawLines(pen, ToF(points));

        public void DrawPath(Pen pen, GraphicsPath path)
        {
            if (path.PointCount == 0) return;
            Extend(path.PathPoints);
            Emit("<path d=\"" + PathData(path) + "\"" + StrokeAttr(pen) + TransformAttr() + "/>");
        }

        public void FillPath(Brush brush, GraphicsPath path)
        {
            if (path.PointCount == 0) return;
            Extend(path.PathPoints);
            Emit("<path d=\"" + PathData(path) + "\"" + FillAttr(brush) + (path.FillMode == FillMode.Alternate ? " fill-rule=\"evenodd\"" : "") + TransformAttr() + "/>");
        }

        private string Rect(float x, float y, float w, float h)
        {
            Extend(new PointF(x, y), new PointF(x + w, y + h));
            return "<rect x=\"" + N(x) + "\" y=\"" + N(y) + "\" width=\"" + N(w) + "\" height=\"" + N(h) + "\"";
        }

        public void DrawRectangle(Pen pen, Rectangle rect) => DrawRectangle(pen, (float)rect.X, rect.Y, rect.Width, rect.Height);
        public void DrawRectangle(Pen pen, float x, float y, float width, float height) => Emit(Rect(x, y, width, height) + StrokeAttr(pen) + TransformAttr() + "/>");
        public void DrawRectangle(Pen pen, int x, int y, int width, int height) => DrawRectangle(pen, (float)x, y, width, height);
        public void DrawRectangles(Pen pen, RectangleF[] rects) { foreach (var r in rects) DrawRectangle(pen, r.X, r.Y, r.Width, r.Height); }
        public void DrawRectangles(Pen pen, Rectangle[] rects) { foreach (var r in rects) DrawRectangle(pen, r); }
        public void FillRectangle(Brush brush, Rectangle rect) => FillRectangle(brush, (float)rect.X, rect.Y, rect.Width, rect.Height);
        public void FillRectangle(Brush brush, RectangleF rect) => FillRectangle(brush, rect.X, rect.Y, rect.Width, rect.Height);
        public void FillRectangle(Brush brush, float x, float y, float width, float height) => Emit(Rect(x, y, width, height) + FillAttr(brush) + TransformAttr() + "/>");
        public void FillRectangle(Brush brush, int x, int y, int width, int height) => FillRectangle(brush, (float)x, y, width, height);
        public void FillRectangles(Brush brush, Rectangle[] rects) { foreach (var r in rects) FillRectangle(brush, r); }
        public void FillRectangles(Brush brush, RectangleF[] rects) { foreach (var r in rects) FillRectangle(brush, r); }

        private string Ellipse(float x, float y, float w, float h)
        {
            Extend(new PointF(x, y), new PointF(x + w, y + h));
            return "<ellipse cx=\"" + N(x + w / 2) + "\" cy=\"" + N(y + h / 2) + "\" rx=\"" + N(Math.Abs(w / 2)) + "\" ry=\"" + N(Math.Abs(h / 2)) + "\"";
        }

        public void DrawEllipse(Pen pen, Rectangle rect) => DrawEllipse(pen, (float)rect.X, rect.Y, rect.Width, rect.Height);
        public void DrawEllipse(Pen pen, RectangleF rect) => DrawEllipse(pen, rect.X, rect.Y, rect.Width, rect.Height);
        public void DrawEllipse(Pen pen, float x, float y, float width, float height) => Emit(Ellipse(x, y, width, height) + StrokeAttr(pen) + TransformAttr() + "/>");
        public void DrawEllipse(Pen pen, int x, int y, int width, int height) => DrawEllipse(pen, (float)x, y, width, height);
        public void FillEllipse(Brush brush, Rectangle rect) => FillEllipse(brush, (float)rect.X, rect.Y, rect.Width, rect.Height);
        public void FillEllipse(Brush brush, RectangleF rect) => FillEllipse(brush, rect.X, rect.Y, rect.Width, rect.Height);
        public void FillEllipse(Brush brush, float x, float y, float width, float height) => Emit(Ellipse(x, y, width, height) + FillAttr(brush) + TransformAttr() + "/>");
        public void FillEllipse(Brush brush, int x, int y, int width, int height) => FillEllipse(brush, (float)x, y, width, height);

        public void DrawPolygon(Pen pen, Point[] points) => DrawPolygon(pen, ToF(points));
        public void DrawPolygon(Pen pen, PointF[] points)
        {
            Extend(points);
            Emit("<polygon points=\"" + Points(points) + "\"" + StrokeAttr(pen) + TransformAttr() + "/>");
        }
        public void FillPolygon(Brush brush, PointF[] points) => FillPolygon(brush, points, FillMode.Alternate);
        public void FillPolygon(Brush brush, Point[] points) => FillPolygon(brush, ToF(points), FillMode.Alternate);
        public void FillPolygon(Brush brush, Point[] points, FillMode fillmode) => FillPolygon(brush, ToF(points), fillmode);
        public void FillPolygon(Brush brush, PointF[] points, FillMode fillmode)
        {
            Extend(points);
            Emit("<polygon points=\"" + Points(points) + "\"" + FillAttr(brush) + (fillmode == FillMode.Alternate ? " fill-rule=\"evenodd\"" : "") + TransformAttr() + "/>");
        }

        // ---- text ----
        private static float EmPixels(Font f) => f.SizeInPoints * 96f / 72f;

        private void Text(string s, Font font, Brush brush, RectangleF box, bool hasBox, StringFormat format)
        {
            if (string.IsNullOrEmpty(s)) return;
            var lines = s.Replace("\r\n", "\n").Split('\n');
            float em = EmPixels(font);
            var ff = font.FontFamily;
            float ascent = em * ff.GetCellAscent(font.Style) / ff.GetEmHeight(font.Style);
            float lineHeight = em * ff.GetLineSpacing(font.Style) / ff.GetEmHeight(font.Style);
            var align = format?.Alignment ?? StringAlignment.Near;
            var lineAlign = format?.LineAlignment ?? StringAlignment.Near;
            float total = lineHeight * lines.Length;
            float top = box.Y;
            if (hasBox)
            {
                if (lineAlign == StringAlignment.Center) top = box.Y + (box.Height - total) / 2;
                else if (lineAlign == StringAlignment.Far) top = box.Bottom - total;
            }
            else
            {
                if (lineAlign == StringAlignment.Center) top = box.Y - total / 2;
                else if (lineAlign == StringAlignment.Far) top = box.Y - total;
            }
            float x; string anchor;
            switch (align)
            {
                case StringAlignment.Center: x = hasBox ? box.X + box.Width / 2 : box.X; anchor = "middle"; break;
                case StringAlignment.Far: x = hasBox ? box.Right : box.X; anchor = "end"; break;
                default: x = box.X; anchor = "start"; break;
            }
            var maxW = 0f;
            foreach (var l in lines) maxW = Math.Max(maxW, measure.MeasureString(l, font).Width);
            Extend(new PointF(x, top), new PointF(x + (anchor == "start" ? maxW : 0), top + total));

            var sb = new StringBuilder();
            sb.Append("<text font-family=\"").Append(Esc(ff.Name)).Append("\" font-size=\"").Append(N(em)).Append('"');
            if (font.Bold) sb.Append(" font-weight=\"bold\"");
            if (font.Italic) sb.Append(" font-style=\"italic\"");
            if (font.Underline || font.Strikeout) sb.Append(" text-decoration=\"").Append(font.Underline ? "underline" : "line-through").Append('"');
            if (anchor != "start") sb.Append(" text-anchor=\"").Append(anchor).Append('"');
            sb.Append(" xml:space=\"preserve\"").Append(FillAttr(brush)).Append(TransformAttr()).Append('>');
            for (int i = 0; i < lines.Length; i++)
                sb.Append("<tspan x=\"").Append(N(x)).Append("\" y=\"").Append(N(top + ascent + i * lineHeight)).Append("\">").Append(Esc(lines[i])).Append("</tspan>");
            sb.Append("</text>");
            Emit(sb.ToString());
        }

        public void DrawString(string s, Font font, Brush brush, PointF point) => Text(s, font, brush, new RectangleF(point, SizeF.Empty), false, null);
        public void DrawString(string s, Font font, Brush brush, PointF point, StringFormat format) => Text(s, font, brush, new RectangleF(point, SizeF.Empty), false, format);
        public void DrawString(string s, Font font, Brush brush, float x, float y) => DrawString(s, font, brush, new PointF(x, y));
        public void DrawString(string s, Font font, Brush brush, float x, float y, StringFormat format) => DrawString(s, font, brush, new PointF(x, y), format);
        public void DrawString(string s, Font font, Brush brush, RectangleF layoutRectangle) => Text(s, font, brush, layoutRectangle, true, null);
        public void DrawString(string s, Font font, Brush brush, RectangleF layoutRectangle, StringFormat format) => Text(s, font, brush, layoutRectangle, true, format);

        public SizeF MeasureString(string text, Font font) => measure.MeasureString(text, font);
        public SizeF MeasureString(string text, Font font, int width) => measure.MeasureString(text, font, width);
        public SizeF MeasureString(string text, Font font, SizeF layoutArea) => measure.MeasureString(text, font, layoutArea);
        public SizeF MeasureString(string text, Font font, int width, StringFormat format) => measure.MeasureString(text, font, width, format);
        public SizeF MeasureString(string text, Font font, SizeF layoutArea, StringFormat stringFormat) => measure.MeasureString(text, font, layoutArea, stringFormat);
        public SizeF MeasureString(string text, Font font, PointF origin, StringFormat stringFormat) => measure.MeasureString(text, font, origin, stringFormat);
        public SizeF MeasureString(string text, Font font, SizeF layoutArea, StringFormat stringFormat, out int charactersFitted, out int linesFilled)
            => measure.MeasureString(text, font, layoutArea, stringFormat, out charactersFitted, out linesFilled);

        // ---- images ----
        public void DrawImageUnscaled(Image image, Point point) => DrawImageUnscaled(image, point.X, point.Y, image.Width, image.Height);
        public void DrawImageUnscaled(Image image, Rectangle rect) => DrawImageUnscaled(image, rect.X, rect.Y, image.Width, image.Height);
        public void DrawImageUnscaled(Image image, int x, int y) => DrawImageUnscaled(image, x, y, image.Width, image.Height);
        public void DrawImageUnscaled(Image image, int x, int y, int width, int height)
        {
            string data;
            using (var ms = new MemoryStream())
            {
                image.Save(ms, ImageFormat.Png);
                data = Convert.ToBase64String(ms.ToArray());
            }
            Extend(new PointF(x, y), new PointF(x + image.Width, y + image.Height));
            Emit("<image x=\"" + x + "\" y=\"" + y + "\" width=\"" + image.Width + "\" height=\"" + image.Height + "\" xlink:href=\"data:image/png;base64," + data + "\"" + TransformAttr() + "/>");
        }
    }
}
