// Stand-in for FarPoint Spread for Windows Forms (grid control; no package registry serves it).
// Written for this program: only the types and members its forms use.
using System;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace FarPoint.Win
{
    public enum VisualStyles { Auto, On, Off, Inherit, True = On, False = Off }

    // The forms also cast other numbers to this type; those draw as a thin line.
    public enum ComplexBorderSideStyle { None = 0, ThinLine = 1, DoubleLine = 4, TripleWave = 5 }

    public enum BevelBorderType { Raised, Lowered }

    /// <summary>A border drawn around a cell.</summary>
    public interface IBorder
    {
        void Draw(Graphics g, Rectangle r);
    }

    [Serializable]
    public class ComplexBorderSide
    {
        public ComplexBorderSide(ComplexBorderSideStyle style) : this(style, Color.Black) { }
        public ComplexBorderSide(ComplexBorderSideStyle style, Color color) { Style = style; Color = color; }
        readonly ComplexBorderSideStyle Style;
        readonly Color Color;

        internal void Draw(Graphics g, Point a, Point b, bool vertical)
        {
            if (Style == ComplexBorderSideStyle.None) return;
            using (var pen = new Pen(Color.IsEmpty ? Color.Black : Color))
            {
                g.DrawLine(pen, a, b);
                if (Style == ComplexBorderSideStyle.DoubleLine || Style == ComplexBorderSideStyle.TripleWave)
                {
                    Size d = vertical ? new Size(2, 0) : new Size(0, 2);
                    g.DrawLine(pen, a - d, b - d);
                }
            }
        }
    }

    [Serializable]
    public class ComplexBorder : IBorder
    {
        public ComplexBorder(ComplexBorderSide left, ComplexBorderSide top, ComplexBorderSide right, ComplexBorderSide bottom)
        { Left = left; Top = top; Right = right; Bottom = bottom; }
        /// <summary>
        /// The inner side and both flags are ignored in this stub, which draws only the four outer
        /// sides; the library's constructor does not throw them away.
        /// </summary>
        public ComplexBorder(ComplexBorderSide left, ComplexBorderSide top, ComplexBorderSide right, ComplexBorderSide bottom, ComplexBorderSide inner1, bool b1, bool b2)
            : this(left, top, right, bottom) { }
        internal readonly ComplexBorderSide Left, Top, Right, Bottom;

        public void Draw(Graphics g, Rectangle r)
        {
            Left?.Draw(g, new Point(r.Left, r.Top), new Point(r.Left, r.Bottom - 1), true);
            Top?.Draw(g, new Point(r.Left, r.Top), new Point(r.Right - 1, r.Top), false);
            Right?.Draw(g, new Point(r.Right - 1, r.Top), new Point(r.Right - 1, r.Bottom - 1), true);
            Bottom?.Draw(g, new Point(r.Left, r.Bottom - 1), new Point(r.Right - 1, r.Bottom - 1), false);
        }
    }

    [Serializable]
    public class BevelBorder : IBorder
    {
        public BevelBorder(BevelBorderType type) { Type = type; }
        readonly BevelBorderType Type;
        readonly Color Highlight = SystemColors.ControlLightLight, Shadow = SystemColors.ControlDark;

        public void Draw(Graphics g, Rectangle r)
        {
            Color tl = Type == BevelBorderType.Raised ? Highlight : Shadow, br = Type == BevelBorderType.Raised ? Shadow : Highlight;
            using (var p1 = new Pen(tl)) using (var p2 = new Pen(br))
            {
                g.DrawLine(p1, r.Left, r.Top, r.Right - 1, r.Top);
                g.DrawLine(p1, r.Left, r.Top, r.Left, r.Bottom - 1);
                g.DrawLine(p2, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1);
                g.DrawLine(p2, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1);
            }
        }
    }

    /// <summary>Writes an object (a sheet) to an XML text and reads it back as an independent copy.</summary>
    public static class Serializer
    {
        /// <summary>
        /// This stub writes the object as Base64 bytes of binary serialization between an opening
        /// and a closing tag, whereas the library writes the object out as real XML, so the text
        /// here is not in the library's format.
        /// </summary>
        public static string GetObjectXml(object obj, string name)
        {
            using (var ms = new MemoryStream())
            {
                new BinaryFormatter().Serialize(ms, obj);
                return "<" + name + ">" + Convert.ToBase64String(ms.ToArray()) + "</" + name + ">";
            }
        }

        public static object LoadObjectXml(Type type, string xml, string name)
        {
            string open = "<" + name + ">", close = "</" + name + ">";
            int i = xml.IndexOf(open, StringComparison.Ordinal), j = xml.LastIndexOf(close, StringComparison.Ordinal);
            if (i < 0 || j < i) return null;
            using (var ms = new MemoryStream(Convert.FromBase64String(xml.Substring(i + open.Length, j - i - open.Length))))
            {
                object o = new BinaryFormatter().Deserialize(ms);
                return type.IsInstanceOfType(o) ? o : null;
            }
        }
    }
}
