// Stand-in for GrapeCity ElTabelle (GrapeCity.Win.ElTabelle): SheetData, the sheet layout that a
// form's .resx holds for each sheet (<sheet>.Data), read from plain text through a TypeConverter.
//
// Format: "Key=value" parts separated by ';', list values separated by ','. Every key is optional;
// lists give one entry per column from column 0 (missing entries keep the defaults).
//   Columns=3               number of columns (MaxColumns)
//   Rows=0                  number of rows (MaxRows)
//   Captions=区分,名称,備考   column header captions (no ',' or ';' inside a caption)
//   Widths=40,200,300       column widths in pixels
//   Editors=Text,Text,Date  editor of each column: Text, Number, Date (yyyy/MM/dd),
//                           DateTime (yyyy/MM/dd HH:mm:ss), Mask, Check, Combo, Label, Image
//   Locked=0,0,1            1: the user cannot change the column's cells
//   Hidden=0,0,0            1: the column is hidden
// Example: <data name="eshList.Data" type="GrapeCity.Win.ElTabelle.SheetData, GrapeCity.Win.ElTabelle">
//            <value>Columns=3;Rows=0;Captions=区分,名称,備考;Widths=40,200,300;Editors=Text,Text,Text;Locked=0,0,0</value></data>
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using GrapeCity.Win.ElTabelle.Editors;

namespace GrapeCity.Win.ElTabelle
{
    [TypeConverter(typeof(SheetDataConverter))]
    public class SheetData
    {
        private readonly string text;
        private readonly Dictionary<string, string> parts = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        public SheetData(string text)
        {
            this.text = text ?? "";
            foreach (string part in this.text.Split(';'))
            {
                int eq = part.IndexOf('=');
                if (part.Trim().Length == 0)
                {
                    continue;
                }
                if (eq < 0)
                {
                    throw new FormatException("SheetData part without '=': " + part);
                }
                parts[part.Substring(0, eq).Trim()] = part.Substring(eq + 1).Trim();
            }
        }

        public override string ToString()
        {
            return text;
        }

        private string[] List(string key)
        {
            string v;
            return parts.TryGetValue(key, out v) ? v.Split(',') : new string[0];
        }

        private int Number(string key, int fallback)
        {
            string v;
            return parts.TryGetValue(key, out v) ? int.Parse(v, CultureInfo.InvariantCulture) : fallback;
        }

        internal void ApplyTo(Sheet sheet)
        {
            sheet.MaxColumns = Number("Columns", sheet.MaxColumns);
            sheet.MaxRows = Number("Rows", sheet.MaxRows);
            string[] captions = List("Captions");
            string[] widths = List("Widths");
            string[] editors = List("Editors");
            string[] locked = List("Locked");
            string[] hidden = List("Hidden");
            for (int c = 0; c < sheet.MaxColumns; c++)
            {
                if (c < captions.Length)
                {
                    sheet.ColumnHeaders[c].Value = captions[c];
                }
                if (c < widths.Length && widths[c].Trim().Length > 0)
                {
                    sheet.Columns[c].Width = int.Parse(widths[c], CultureInfo.InvariantCulture);
                }
                if (c < editors.Length && editors[c].Trim().Length > 0)
                {
                    sheet.Columns[c].Editor = NewEditor(editors[c].Trim());
                }
                if (c < locked.Length)
                {
                    sheet.SetColumnLocked(c, locked[c].Trim() == "1");
                }
                if (c < hidden.Length)
                {
                    sheet.Columns[c].Hidden = hidden[c].Trim() == "1";
                }
            }
        }

        private static GridEditor NewEditor(string kind)
        {
            switch (kind.ToLowerInvariant())
            {
                case "text": return new TextEditor();
                case "number": return new NumberEditor();
                case "date": return new DateEditor();
                case "datetime": return new DateEditor { Format = "yyyy/MM/dd HH:mm:ss" };
                case "mask": return new MaskEditor();
                case "check": return new CheckBoxEditor();
                case "combo": return new SuperiorComboEditor();
                case "label": return new LabelEditor();
                case "image": return new ImageEditor();
                default: throw new FormatException("Unknown SheetData editor: " + kind);
            }
        }
    }

    /// <summary>Reads a SheetData from its text (the .resx value) and writes it back.</summary>
    public class SheetDataConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            string s = value as string;
            return s != null ? new SheetData(s) : base.ConvertFrom(context, culture, value);
        }
    }
}
