// Stand-in for DataDynamics ActiveReports (DataDynamics.ActiveReports): the report controls
// (Barcode, TextBox, Label, Line) and how each one is drawn on a page. Units: see ActiveReport.cs.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Globalization;
using System.Xml.Linq;

namespace DataDynamics.ActiveReports
{
    /// <summary>
    /// レポートコントロールの基底
    /// </summary>
    public abstract class ARControl
    {
        // 文字の書体（fontconfig で Noto Sans Mono CJK JP に置き換わる）
        internal const string FontName = "MS Gothic";

        public string Name { get; set; }

        /// <summary>
        /// 明細ごとに Text へ入れる DataSource の列名
        /// </summary>
        public string DataField { get; set; }

        public string Text { get; set; }

        // 位置と大きさ（インチ、セクションの左上から）
        public float Left { get; set; }
        public float Top { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }

        /// <summary>
        /// 文字の大きさ（ポイント）
        /// </summary>
        public float FontSize { get; set; }

        /// <summary>
        /// bounds（ピクセル）に描く
        /// </summary>
        internal abstract void Draw(Graphics graphics, RectangleF bounds);

        /// <summary>
        /// Text を左寄せ、上下中央、折り返しありで描く
        /// </summary>
        internal void DrawText(Graphics graphics, RectangleF bounds)
        {
            using (Font font = NewFont(FontSize))
            using (StringFormat format = new StringFormat())
            {
                format.LineAlignment = StringAlignment.Center;
                graphics.DrawString(Text, font, Brushes.Black, bounds, format);
            }
        }

        internal static Font NewFont(float points)
        {
            return new Font(FontName, points * ActiveReport.Dpi / 72f, FontStyle.Regular, GraphicsUnit.Pixel);
        }

        internal static float Inches(XElement element, string name, float defaultValue)
        {
            string value = (string)element.Attribute(name);
            return value == null ? defaultValue : float.Parse(value, CultureInfo.InvariantCulture);
        }

        internal static ARControl FromXml(XElement element)
        {
            ARControl control;
            switch (element.Name.LocalName)
            {
                case "Barcode": control = new Barcode(); break;
                case "TextBox": control = new TextBox(); break;
                case "Label": control = new Label(); break;
                case "Line": control = new Line(); break;
                default: throw new NotSupportedException("Unknown control kind: " + element.Name.LocalName);
            }
            control.Name = (string)element.Attribute("Name");
            control.DataField = (string)element.Attribute("DataField");
            control.Text = (string)element.Attribute("Text") ?? "";
            control.Left = Inches(element, "Left", 0f);
            control.Top = Inches(element, "Top", 0f);
            control.Width = Inches(element, "Width", 0f);
            control.Height = Inches(element, "Height", 0f);
            control.FontSize = Inches(element, "FontSize", 10f);
            return control;
        }
    }

    /// <summary>
    /// セクションのコントロール一覧（レイアウトの順）
    /// </summary>
    public class ControlCollection : Collection<ARControl>
    {
    }

    public class TextBox : ARControl
    {
        /// <summary>
        /// Text is always drawn left-aligned and vertically centred here, with no alignment
        /// setting; the ActiveReports TextBox has Alignment and VerticalAlignment properties, which
        /// this stub lacks.
        /// </summary>
        internal override void Draw(Graphics graphics, RectangleF bounds)
        {
            DrawText(graphics, bounds);
        }
    }

    public class Label : ARControl
    {
        internal override void Draw(Graphics graphics, RectangleF bounds)
        {
            DrawText(graphics, bounds);
        }
    }

    /// <summary>
    /// (Left, Top) から (Left + Width, Top + Height) への線
    /// </summary>
    public class Line : ARControl
    {
        internal override void Draw(Graphics graphics, RectangleF bounds)
        {
            graphics.DrawLine(Pens.Black, bounds.Left, bounds.Top, bounds.Right, bounds.Bottom);
        }
    }

    /// <summary>
    /// Code 39 のバーコード（スタート／ストップの * 付き、チェック文字なし）、下に値
    /// </summary>
    public class Barcode : ARControl
    {
        // Code 39: 文字ごとに バー・スペース・バー…の 9 本、1 = 太い（細い幅の 3 倍）
        private const string Characters = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. *$/+%";
        private static readonly string[] Patterns =
        {
            "000110100", "100100001", "001100001", "101100000", "000110001",
            "100110000", "001110000", "000100101", "100100100", "001100100",
            "100001001", "001001001", "101001000", "000011001", "100011000",
            "001011000", "000001101", "100001100", "001001100", "000011100",
            "100000011", "001000011", "101000010", "000010011", "100010010",
            "001010010", "000000111", "100000110", "001000110", "000010110",
            "110000001", "011000001", "111000000", "010010001", "110010000",
            "011010000", "010000101", "110000100", "011000100", "010010100",
            "010101000", "010100010", "010001010", "000101010"
        };
        private const int WideRatio = 3;
        private const int QuietModules = 10;

        /// <summary>
        /// Only Code 39 is drawn, without a check character, and the value under the bars is always
        /// in 9-point type; the ActiveReports Barcode chooses its symbology through a Style
        /// property, which this stub lacks.
        /// </summary>
        internal override void Draw(Graphics graphics, RectangleF bounds)
        {
            string value = Text ?? "";
            float textHeight;
            using (Font font = NewFont(9f))
            using (StringFormat format = new StringFormat())
            {
                textHeight = font.GetHeight(graphics);
                format.Alignment = StringAlignment.Center;
                graphics.DrawString(value, font, Brushes.Black,
                                    new RectangleF(bounds.Left, bounds.Bottom - textHeight, bounds.Width, textHeight), format);
            }

            // 符号化できない文字があればバーは描かない（小文字は大文字として符号化する）
            string data = value.ToUpperInvariant();
            if (data.Length == 0 || data.IndexOf('*') >= 0)
            {
                return;
            }
            foreach (char c in data)
            {
                if (Characters.IndexOf(c) < 0)
                {
                    return;
                }
            }
            string symbols = "*" + data + "*";

            // 1 文字 = 細 6 本 + 太 3 本 + 文字間 1、両側に静寂帯
            int modules = symbols.Length * (6 + 3 * WideRatio + 1) - 1 + 2 * QuietModules;
            float narrow = bounds.Width / modules;
            if (narrow >= 1f)
            {
                narrow = (float)Math.Floor(narrow);
            }
            float x = bounds.Left + (bounds.Width - narrow * (modules - 2 * QuietModules)) / 2f;
            float barHeight = bounds.Height - textHeight - 2f;
            foreach (char c in symbols)
            {
                string pattern = Patterns[Characters.IndexOf(c)];
                for (int i = 0; i < pattern.Length; i++)
                {
                    float width = pattern[i] == '1' ? narrow * WideRatio : narrow;
                    if (i % 2 == 0)
                    {
                        graphics.FillRectangle(Brushes.Black, x, bounds.Top, width, barHeight);
                    }
                    x += width;
                }
                x += narrow;
            }
        }
    }
}
