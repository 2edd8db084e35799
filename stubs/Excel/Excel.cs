// Stands in for Excel, the host program that PelteVo drives through Microsoft.Office.Interop.Excel
// (no COM here). Workbooks, sheets and cells live in memory; SaveAs writes a workbook in the plain
// text format below, Run(macro) only logs the call. With PELTEVO_EXCEL_CLASSEUR naming a workbook
// file in that format, every Application starts with it open and active (the Excel that
// Distotablet left open) and it is written back to that file when the program ends.
// Format: "[sheet name]" starts a sheet, "A1=value" sets a cell, "@name=B2" or "@name=B2:G9"
// names a range of that sheet.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlCalculation { xlCalculationAutomatic, xlCalculationManual }
    public enum XlCellType { xlCellTypeLastCell }
    public enum XlInsertShiftDirection { xlShiftDown }
    public enum XlSaveAsAccessMode { xlNoChange }
    public enum XlWindowState { xlMaximized }

    [ProgId("Excel.Application")]
    public class Application
    {
        static Workbook classeurOuvert;

        public Application()
        {
            Workbooks = new Workbooks(this);
            string fichier = Environment.GetEnvironmentVariable("PELTEVO_EXCEL_CLASSEUR");
            if (string.IsNullOrEmpty(fichier) || !File.Exists(fichier)) return;
            if (classeurOuvert == null)
            {
                classeurOuvert = Workbook.Lire(fichier);
                AppDomain.CurrentDomain.ProcessExit += (s, e) => classeurOuvert.Ecrire(fichier);
            }
            Workbooks.Liste.Add(classeurOuvert);
        }

        public Workbooks Workbooks { get; }
        public Workbook ActiveWorkbook => Workbooks.Liste.LastOrDefault();
        public Sheets Sheets => ActiveWorkbook.Worksheets;
        public Sheets Worksheets => ActiveWorkbook.Worksheets;
        public XlCalculation Calculation { get; set; }
        public bool ScreenUpdating { get; set; } = true;
        public bool DisplayAlerts { get; set; } = true;
        public bool Visible { get; set; }
        public XlWindowState WindowState { get; set; }
        /// <summary>
        /// Fixed here; Excel reports the version actually installed.
        /// </summary>
        public string Version => "16.0";

        /// <summary>
        /// Only writes the call to standard error and returns null, whereas Excel runs the named
        /// macro and returns its result.
        /// </summary>
        public object Run(object Macro, params object[] args)
        {
            Console.Error.WriteLine("Excel (stand-in) Run " + Macro + "(" + string.Join(", ", args) + ")");
            return null;
        }
    }

    public class Workbooks : IEnumerable
    {
        readonly Application application;
        internal readonly List<Workbook> Liste = new List<Workbook>();
        internal Workbooks(Application app) { application = app; }

        public int Count => Liste.Count;

        /// <summary>
        /// Template is ignored and the new workbook always gets the single sheet Feuil1, whereas
        /// Excel builds the workbook from the template when one is given.
        /// </summary>
        public Workbook Add(object Template)
        {
            var wb = new Workbook("Classeur" + (Liste.Count + 1), "");
            wb.Worksheets.Ajoute("Feuil1");
            Liste.Add(wb);
            return wb;
        }

        public IEnumerator GetEnumerator() => Liste.GetEnumerator();
    }

    public class Workbook
    {
        internal Workbook(string name, string path) { Name = name; Path = path; Worksheets = new Sheets(this); }

        public string Name { get; private set; }
        public string Path { get; private set; }
        public Sheets Worksheets { get; }
        public object ActiveSheet { get; internal set; }

        public void SaveAs(object Filename, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, XlSaveAsAccessMode AccessMode = XlSaveAsAccessMode.xlNoChange,
            object ConflictResolution = null, object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            // FileFormat and the other options are ignored. The file is always written in this
            // stub's text format, whatever its extension, whereas Excel writes the format asked
            // for.
            string f = System.IO.Path.GetFullPath(Filename.ToString());
            Ecrire(f);
            Name = System.IO.Path.GetFileName(f);
            Path = System.IO.Path.GetDirectoryName(f);
        }

        internal static Workbook Lire(string fichier)
        {
            var wb = new Workbook(System.IO.Path.GetFileName(fichier), System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(fichier)));
            Worksheet ws = null;
            foreach (string ligne in File.ReadAllLines(fichier))
            {
                if (ligne.StartsWith("[") && ligne.EndsWith("]")) ws = wb.Worksheets.Ajoute(ligne.Substring(1, ligne.Length - 2));
                else if (ws != null && ligne.Contains("="))
                {
                    string cle = ligne.Substring(0, ligne.IndexOf('=')), valeur = ligne.Substring(ligne.IndexOf('=') + 1);
                    if (cle.StartsWith("@")) ws.Noms[cle.Substring(1)] = valeur;
                    else ws.Range(cle).Value = valeur;
                }
            }
            if (wb.Worksheets.Count > 0) wb.ActiveSheet = wb.Worksheets[1];
            return wb;
        }

        internal void Ecrire(string fichier)
        {
            var sb = new StringBuilder();
            foreach (Worksheet ws in Worksheets)
            {
                sb.Append('[').Append(ws.Name).AppendLine("]");
                foreach (var n in ws.Noms) sb.Append('@').Append(n.Key).Append('=').AppendLine(n.Value);
                foreach (var c in ws.Cellules.Where(c => c.Value != null).OrderBy(c => c.Key.Item1).ThenBy(c => c.Key.Item2))
                    sb.Append(Range.Adresse(c.Key.Item1, c.Key.Item2)).Append('=').AppendLine(Convert.ToString(c.Value, CultureInfo.InvariantCulture));
            }
            File.WriteAllText(fichier, sb.ToString());
        }
    }

    public class Sheets : IEnumerable
    {
        readonly Workbook classeur;
        readonly List<Worksheet> liste = new List<Worksheet>();
        internal Sheets(Workbook wb) { classeur = wb; }

        internal Worksheet Ajoute(string nom)
        {
            var ws = new Worksheet(classeur, nom);
            liste.Add(ws);
            if (classeur.ActiveSheet == null) classeur.ActiveSheet = ws;
            return ws;
        }

        public int Count => liste.Count;

        // By name (any case) or by position from 1; an unknown sheet throws, as Excel does.
        public Worksheet this[object index]
        {
            get
            {
                Worksheet ws = index is string nom ? liste.FirstOrDefault(s => string.Equals(s.Name, nom, StringComparison.OrdinalIgnoreCase))
                    : liste.ElementAtOrDefault(Convert.ToInt32(index) - 1);
                return ws ?? throw new COMException("Feuille introuvable : " + index);
            }
        }

        public IEnumerator GetEnumerator() => liste.GetEnumerator();
    }

    public class Worksheet
    {
        internal readonly Workbook Classeur;
        internal readonly Dictionary<Tuple<int, int>, object> Cellules = new Dictionary<Tuple<int, int>, object>();
        internal readonly Dictionary<string, string> Noms = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        internal Worksheet(Workbook wb, string nom) { Classeur = wb; Name = nom; }

        public string Name { get; set; }
        public void Select() { Classeur.ActiveSheet = this; }

        // An address ("B2", "A2:P9") or a range name of this sheet, else of another sheet of the workbook.
        public Range Range(object Cell1)
        {
            string a = Cell1.ToString();
            if (Noms.TryGetValue(a, out string adr)) return new Range(this, adr);
            foreach (Worksheet ws in Classeur.Worksheets)
                if (ws.Noms.TryGetValue(a, out adr)) return new Range(ws, adr);
            return new Range(this, a);
        }

        // ShPlomb("B2") in PelteVo: an address through the sheet itself.
        public Range this[object address] => Range(address);

        public Range Cells => new Range(this, 1, 1, 1048576, 16384);

        public Range UsedRange => Cellules.Count == 0 ? new Range(this, 1, 1, 1, 1)
            : new Range(this, Cellules.Keys.Min(k => k.Item1), Cellules.Keys.Min(k => k.Item2), Cellules.Keys.Max(k => k.Item1), Cellules.Keys.Max(k => k.Item2));

        // Moves the cells of columns c1..c2 found at row >= depuis by n rows (n < 0 moves up and drops the rows above).
        internal void Decale(int depuis, int n, int c1, int c2)
        {
            var touchees = Cellules.Where(c => c.Key.Item1 >= (n < 0 ? depuis + n : depuis) && c.Key.Item2 >= c1 && c.Key.Item2 <= c2).ToList();
            foreach (var c in touchees) Cellules.Remove(c.Key);
            foreach (var c in touchees.Where(c => c.Key.Item1 >= depuis))
                Cellules[Tuple.Create(c.Key.Item1 + n, c.Key.Item2)] = c.Value;
        }
    }

    public class Interior
    {
        public object Color { get; set; }
    }

    public class Range
    {
        readonly Worksheet feuille;
        readonly int r1, c1, r2, c2;
        readonly bool parLignes;

        internal Range(Worksheet ws, int row1, int col1, int row2, int col2, bool lignes = false)
        {
            feuille = ws; r1 = row1; c1 = col1; r2 = row2; c2 = col2; parLignes = lignes;
        }

        internal Range(Worksheet ws, string adresse)
        {
            feuille = ws;
            // Only the "A1" and "A1:B2" forms, with or without $, are read here. Whole-column or
            // whole-row ranges such as "A:A" or "1:1", which Excel accepts, throw.
            var m = Regex.Match(adresse.Replace("$", ""), @"^([A-Za-z]+)(\d+)(?::([A-Za-z]+)(\d+))?$");
            if (!m.Success) throw new COMException("Plage introuvable : " + adresse);
            c1 = Colonne(m.Groups[1].Value); r1 = int.Parse(m.Groups[2].Value);
            c2 = m.Groups[3].Success ? Colonne(m.Groups[3].Value) : c1; r2 = m.Groups[4].Success ? int.Parse(m.Groups[4].Value) : r1;
        }

        static int Colonne(string lettres) => lettres.ToUpperInvariant().Aggregate(0, (n, ch) => n * 26 + ch - 'A' + 1);

        internal static string Adresse(int row, int col)
        {
            string s = "";
            for (; col > 0; col = (col - 1) / 26) s = (char)('A' + (col - 1) % 26) + s;
            return s + row;
        }

        public int Row => r1;
        public int Column => c1;
        public int Count => parLignes ? r2 - r1 + 1 : (r2 - r1 + 1) * (c2 - c1 + 1);
        public Range Rows => new Range(feuille, r1, c1, r2, c2, true);
        public Range EntireRow => new Range(feuille, r1, 1, r2, 16384);
        public Interior Interior { get; } = new Interior();

        // The top-left cell is read; setting a value fills every cell of the range.
        public object Value
        {
            // A multi-cell range gives only its top-left value here, whereas Excel gives a
            // two-dimensional array of all the values.
            get { feuille.Cellules.TryGetValue(Tuple.Create(r1, c1), out object v); return v; }
            set
            {
                for (int r = r1; r <= r2; r++)
                    for (int c = c1; c <= c2; c++) feuille.Cellules[Tuple.Create(r, c)] = value;
            }
        }
        public object Value2 { get => Value; set => Value = value; }
        /// <summary>
        /// The formula text is stored as the cell's value and never computed, unlike Excel, which
        /// keeps the formula and shows its result.
        /// </summary>
        public object FormulaR1C1 { get => Value; set => Value = value; }

        public Range this[object RowIndex, object ColumnIndex] =>
            new Range(feuille, r1 + Convert.ToInt32(RowIndex) - 1, c1 + Convert.ToInt32(ColumnIndex) - 1, r1 + Convert.ToInt32(RowIndex) - 1, c1 + Convert.ToInt32(ColumnIndex) - 1);

        public Range Offset(object RowOffset, object ColumnOffset)
        {
            int dr = Convert.ToInt32(RowOffset), dc = Convert.ToInt32(ColumnOffset);
            return new Range(feuille, r1 + dr, c1 + dc, r2 + dr, c2 + dc);
        }

        public Range SpecialCells(XlCellType Type)
        {
            var u = feuille.UsedRange;
            return new Range(feuille, u.r2, u.c2, u.r2, u.c2);
        }

        public object Delete() { feuille.Decale(r2 + 1, r1 - r2 - 1, c1, c2); return true; }
        /// <summary>
        /// Shift is ignored and cells always move down.
        /// </summary>
        public object Insert(object Shift) { feuille.Decale(r1, r2 - r1 + 1, c1, c2); return true; }
    }
}
