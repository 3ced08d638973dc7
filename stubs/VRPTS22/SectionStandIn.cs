// Stand-in for the report engine's sections and fields (see ReportStandIn.cs): a section of a layout
// and its fields, which print themselves in twips on a PDF page.
namespace VRPTS22
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Xml.Linq;
    using PdfSharp.Drawing;

    public class SectionStandIn : Section
    {
        private readonly int m_height;
        private readonly List<FieldStandIn> m_fields;

        /// <summary>
        /// A layout's section: &lt;section name="" height=""&gt; with its fields.
        /// </summary>
        internal SectionStandIn(XElement section)
        {
            Name = (string)section.Attribute("name");
            m_height = (int)section.Attribute("height");
            m_fields = section.Elements("field").Select(f => new FieldStandIn(f)).ToList();
        }

        public string Name { get; private set; }

        /// <summary>
        /// The layout's height, or down to the lowest field if that is more.
        /// </summary>
        internal int PrintedHeight
        {
            get { return m_fields.Select(f => f.Bottom).Concat(new[] { m_height }).Max(); }
        }

        /// <summary>
        /// By name, ignoring case.
        /// </summary>
        public Field Field(object Index)
        {
            FieldStandIn field = m_fields.Find(f => string.Equals(f.Name, (string)Index, StringComparison.OrdinalIgnoreCase));
            if (field == null)
                throw new ArgumentException("The section " + Name + " has no field " + Index + ".");
            return field;
        }

        /// <summary>
        /// Puts each field's value back to the layout's.
        /// </summary>
        public void Clear()
        {
            m_fields.ForEach(f => f.Value = f.LayoutValue);
        }

        internal void Draw(XGraphics page, int top)
        {
            m_fields.ForEach(f => f.Draw(page, top));
        }

        public Field AddField(ref string FieldName) { throw new NotSupportedException(); }
        public void PrintField(object vFieldName) { throw new NotSupportedException(); }
    }

    public class FieldStandIn : Field
    {
        private static readonly XFont TextFont = new XFont("Arial", 9);
        private readonly int m_left;
        private readonly int m_width;
        private readonly bool m_picture;

        /// <summary>
        /// A layout's field: &lt;field name="" left="" top="" width="" height="" kind="" value=""&gt;,
        /// where kind is text unless it says picture, and value is optional.
        /// </summary>
        internal FieldStandIn(XElement field)
        {
            Name = (string)field.Attribute("name");
            m_left = (int)field.Attribute("left");
            Top = (int)field.Attribute("top");
            m_width = (int)field.Attribute("width");
            Height = (int)field.Attribute("height");
            m_picture = (string)field.Attribute("kind") == "picture";
            LayoutValue = (string)field.Attribute("value");
            Value = LayoutValue;
        }

        internal string Name { get; private set; }

        internal string LayoutValue { get; private set; }

        public object Value { get; set; }

        public int Top { get; set; }

        public int Height { get; set; }

        /// <summary>
        /// A text takes one field height for each of its lines (CR LF).
        /// </summary>
        private string[] Lines
        {
            get { return m_picture ? new[] { "" } : Convert.ToString(Value).Split(new[] { "\r\n" }, StringSplitOptions.None); }
        }

        internal int Bottom
        {
            get { return Top + Height * Lines.Length; }
        }

        /// <summary>
        /// A picture's value is a file path or an image's bytes, drawn in the field's box. Bytes
        /// past the size that a bitmap's header gives, such as a stream buffer's unused end, are
        /// left out.
        /// </summary>
        internal void Draw(XGraphics page, int sectionTop)
        {
            XRect box = new XRect(m_left / 20.0, (sectionTop + Top) / 20.0, m_width / 20.0, Height / 20.0);
            if (m_picture)
            {
                byte[] bytes = Value as byte[];
                if (bytes != null)
                {
                    int length = bytes.Length > 6 && bytes[0] == 'B' && bytes[1] == 'M' ? BitConverter.ToInt32(bytes, 2) : bytes.Length;
                    page.DrawImage(XImage.FromStream(new MemoryStream(bytes, 0, Math.Min(length, bytes.Length))), box);
                }
                else if (!string.IsNullOrEmpty(Value as string))
                    page.DrawImage(XImage.FromFile((string)Value), box);
                return;
            }
            foreach (string line in Lines)
            {
                page.DrawString(line, TextFont, XBrushes.Black, box, XStringFormats.TopLeft);
                box.Y += box.Height;
            }
        }
    }
}
