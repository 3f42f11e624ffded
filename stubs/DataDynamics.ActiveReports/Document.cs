// Stand-in for DataDynamics ActiveReports (DataDynamics.ActiveReports.Document): the document that
// Run lays out and its printer. The printer is a device; this one writes each page as a PNG file
// into the folder "printed" under the current directory, named <DocumentName>_<n>.png. Files
// already there are kept: n goes on from the first number not yet taken.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace DataDynamics.ActiveReports.Document
{
    /// <summary>
    /// 出来上がったページ
    /// </summary>
    public class Document
    {
        private readonly List<Bitmap> pages = new List<Bitmap>();
        private readonly Printer printer = new Printer();

        public Printer Printer
        {
            get { return printer; }
        }

        /// <summary>
        /// 全ページを印刷する（ダイアログは出さない）
        /// </summary>
        public void Print(bool showPrintDialog, bool showStatusDialog)
        {
            string folder = Path.Combine(Directory.GetCurrentDirectory(), "printed");
            Directory.CreateDirectory(folder);

            string name = string.IsNullOrEmpty(printer.DocumentName) ? "document" : printer.DocumentName;
            foreach (char c in Path.GetInvalidFileNameChars())
            {
                name = name.Replace(c, '_');
            }

            int number = 1;
            foreach (Bitmap page in pages)
            {
                string path = Path.Combine(folder, name + "_" + number + ".png");
                while (File.Exists(path))
                {
                    number++;
                    path = Path.Combine(folder, name + "_" + number + ".png");
                }
                page.Save(path, ImageFormat.Png);
            }
        }

        internal void Add(Bitmap page)
        {
            pages.Add(page);
        }

        internal void Clear()
        {
            foreach (Bitmap page in pages)
            {
                page.Dispose();
            }
            pages.Clear();
        }
    }

    /// <summary>
    /// プリンタの設定
    /// </summary>
    public class Printer
    {
        public string PrinterName { get; set; }

        public string DocumentName { get; set; }
    }
}
