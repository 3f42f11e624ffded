// Stand-in for DataDynamics ActiveReports (DataDynamics.ActiveReports), the report renderer
// behind rptREG161 (barcode labels). Only what rptREG161 and frmRPT000 call.
//
// Layout (.rpx, an embedded resource read by LoadLayout): plain XML. The root element (any name)
// holds the sections in order; a section's element name is its kind (PageHeader, Detail,
// PageFooter) with attributes Name and Height. A section holds its controls in order; a control's
// element name is its kind (Barcode, TextBox, Label, Line) with attributes Name, Left, Top, Width,
// Height, and optionally DataField (the DataSource column shown in each Detail), Text and
// FontSize (points, default 10). A Line runs from (Left, Top) to (Left + Width, Top + Height).
// All positions and sizes are in inches, relative to the section's top left corner.
//
// Run: raises ReportStart, then lays out pages. A page is a white A4 bitmap at 100 dpi
// (827 x 1169 pixels) with 0.5 inch margins: the PageHeader at the top, the PageFooter at the
// bottom, and between them one Detail per DataSource row (a DataTable), stacked top to bottom,
// with each control's DataField value as its Text; a new page starts when the next Detail does not
// fit. Document.Print writes the pages as PNG files (see Document.cs).
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Xml.Linq;

namespace DataDynamics.ActiveReports
{
    /// <summary>
    /// レポート本体
    /// </summary>
    public class ActiveReport : Component
    {
        internal const float Dpi = 100f;
        private const int PageWidth = 827;
        private const int PageHeight = 1169;
        private const int Margin = 50;

        private SectionCollection sections = new SectionCollection();
        private readonly DataDynamics.ActiveReports.Document.Document document = new DataDynamics.ActiveReports.Document.Document();

        public event EventHandler ReportStart;

        public SectionCollection Sections
        {
            get { return sections; }
        }

        /// <summary>
        /// 明細のデータ（DataTable）
        /// </summary>
        public object DataSource { get; set; }

        public DataDynamics.ActiveReports.Document.Document Document
        {
            get { return document; }
        }

        /// <summary>
        /// type のアセンブリに埋め込まれたレイアウトを読み込み、セクションとコントロールを作り直す
        /// </summary>
        public void LoadLayout(Type type, string resourceName)
        {
            using (Stream stream = type.Assembly.GetManifestResourceStream(resourceName))
            {
                if (stream == null)
                {
                    throw new ArgumentException("Layout resource not found: " + resourceName, "resourceName");
                }
                SectionCollection loaded = new SectionCollection();
                foreach (XElement element in XDocument.Load(stream).Root.Elements())
                {
                    loaded.Add(Section.FromXml(element));
                }
                sections = loaded;
            }
        }

        /// <summary>
        /// ReportStart を起こし、DataSource の行ごとに明細を並べてページを作る
        /// </summary>
        public void Run()
        {
            if (ReportStart != null)
            {
                ReportStart(this, EventArgs.Empty);
            }

            DataTable table = DataSource as DataTable;
            if (DataSource != null && table == null)
            {
                throw new NotSupportedException("DataSource must be a DataTable.");
            }

            Section header = sections.Find(typeof(PageHeader));
            Section detail = sections.Find(typeof(Detail));
            Section footer = sections.Find(typeof(PageFooter));
            int bodyTop = Margin + Px(header);
            int bodyBottom = PageHeight - Margin - Px(footer);

            document.Clear();
            Graphics graphics = null;
            int y = 0;
            try
            {
                void NewPage()
                {
                    if (graphics != null)
                    {
                        graphics.Dispose();
                    }
                    Bitmap page = new Bitmap(PageWidth, PageHeight);
                    page.SetResolution(Dpi, Dpi);
                    document.Add(page);
                    graphics = Graphics.FromImage(page);
                    graphics.Clear(Color.White);
                    if (header != null)
                    {
                        header.Draw(graphics, Margin, Margin);
                    }
                    if (footer != null)
                    {
                        footer.Draw(graphics, Margin, bodyBottom);
                    }
                    y = bodyTop;
                }

                NewPage();
                if (table != null && detail != null)
                {
                    foreach (DataRow row in table.Rows)
                    {
                        foreach (ARControl control in detail.Controls)
                        {
                            if (!string.IsNullOrEmpty(control.DataField))
                            {
                                control.Text = Convert.ToString(row[control.DataField], CultureInfo.CurrentCulture);
                            }
                        }
                        if (y + Px(detail) > bodyBottom && y > bodyTop)
                        {
                            NewPage();
                        }
                        detail.Draw(graphics, Margin, y);
                        y += Px(detail);
                    }
                }
            }
            finally
            {
                if (graphics != null)
                {
                    graphics.Dispose();
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                document.Clear();
            }
            base.Dispose(disposing);
        }

        private static int Px(Section section)
        {
            return section == null ? 0 : (int)Math.Round(section.Height * Dpi);
        }
    }

    /// <summary>
    /// セクションの基底（PageHeader / Detail / PageFooter）
    /// </summary>
    public abstract class Section
    {
        private readonly ControlCollection controls = new ControlCollection();

        public string Name { get; set; }

        /// <summary>
        /// 高さ（インチ）
        /// </summary>
        public float Height { get; set; }

        public ControlCollection Controls
        {
            get { return controls; }
        }

        internal void Draw(Graphics graphics, float x, float y)
        {
            foreach (ARControl control in controls)
            {
                control.Draw(graphics, new RectangleF(x + control.Left * ActiveReport.Dpi, y + control.Top * ActiveReport.Dpi,
                                                      control.Width * ActiveReport.Dpi, control.Height * ActiveReport.Dpi));
            }
        }

        internal static Section FromXml(XElement element)
        {
            Section section;
            switch (element.Name.LocalName)
            {
                case "PageHeader": section = new PageHeader(); break;
                case "Detail": section = new Detail(); break;
                case "PageFooter": section = new PageFooter(); break;
                default: throw new NotSupportedException("Unknown section kind: " + element.Name.LocalName);
            }
            section.Name = (string)element.Attribute("Name") ?? element.Name.LocalName;
            section.Height = ARControl.Inches(element, "Height", 0f);
            foreach (XElement child in element.Elements())
            {
                section.Controls.Add(ARControl.FromXml(child));
            }
            return section;
        }
    }

    public class PageHeader : Section
    {
    }

    public class Detail : Section
    {
    }

    public class PageFooter : Section
    {
    }

    /// <summary>
    /// セクションの一覧（名前で引く）
    /// </summary>
    public class SectionCollection : Collection<Section>
    {
        public Section this[string name]
        {
            get
            {
                foreach (Section section in this)
                {
                    if (section.Name == name)
                    {
                        return section;
                    }
                }
                throw new ArgumentException("No section named " + name, "name");
            }
        }

        internal Section Find(Type kind)
        {
            foreach (Section section in this)
            {
                if (section.GetType() == kind)
                {
                    return section;
                }
            }
            return null;
        }
    }
}
