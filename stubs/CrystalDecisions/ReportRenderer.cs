// Stands in for Crystal Reports' rendering: a report is written as lines of text (report file, selection,
// parameters, formulas, then each table of the data source with its columns and rows), and for PDF as a plain
// one-font PDF of the same lines.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;

namespace CrystalDecisions
{
    internal static class ReportRenderer
    {
        /// <summary>
        /// Crystal Reports draws the sections designed in the .rpt. This lists only what the
        /// program set, then every table's rows in order, leaving out deleted rows and writing each
        /// value in invariant culture.
        /// </summary>
        internal static string[] Lines(ReportDocument report)
        {
            List<string> lines = new List<string>();
            lines.Add("Report: " + Path.GetFileName(report.FileName ?? ""));
            if (!string.IsNullOrEmpty(report.RecordSelectionFormula))
                lines.Add("Selection: " + report.RecordSelectionFormula);

            foreach (ParameterFieldDefinition parameter in report.DataDefinition.ParameterFields)
            {
                List<string> values = new List<string>();
                foreach (ParameterValue value in parameter.CurrentValues)
                {
                    ParameterDiscreteValue discrete = value as ParameterDiscreteValue;
                    if (discrete != null)
                        values.Add(Convert.ToString(discrete.Value, CultureInfo.InvariantCulture));
                }
                lines.Add(parameter.Name + " = " + string.Join(", ", values.ToArray()));
            }

            foreach (FormulaFieldDefinition formula in report.DataDefinition.FormulaFields)
                lines.Add(formula.Name + " = " + formula.Text);

            if (report.DataSource != null)
            {
                foreach (DataTable table in report.DataSource.Tables)
                {
                    lines.Add("");
                    lines.Add("[" + table.TableName + "]");
                    List<string> names = new List<string>();
                    foreach (DataColumn column in table.Columns)
                        names.Add(column.ColumnName);
                    lines.Add(string.Join("\t", names.ToArray()));
                    foreach (DataRow row in table.Rows)
                    {
                        if (row.RowState == DataRowState.Deleted)
                            continue;
                        List<string> cells = new List<string>();
                        foreach (object item in row.ItemArray)
                            cells.Add(Convert.ToString(item, CultureInfo.InvariantCulture));
                        lines.Add(string.Join("\t", cells.ToArray()));
                    }
                }
            }
            return lines.ToArray();
        }

        /// <summary>Writes the lines as an A4 PDF in Courier 9 pt, 70 lines a page.</summary>
        internal static void WritePdf(string fileName, string[] lines)
        {
            const int linesPerPage = 70;
            int pageCount = Math.Max(1, (lines.Length + linesPerPage - 1) / linesPerPage);
            Encoding latin1 = Encoding.GetEncoding(28591);
            List<string> objects = new List<string>();

            // 1 catalog, 2 pages, 3 font, then a page and its contents for each page.
            StringBuilder kids = new StringBuilder();
            for (int p = 0; p < pageCount; ++p)
                kids.Append(4 + p * 2).Append(" 0 R ");
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>");
            objects.Add("<< /Type /Pages /Kids [" + kids + "] /Count " + pageCount + " >>");
            objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>");
            for (int p = 0; p < pageCount; ++p)
            {
                StringBuilder content = new StringBuilder("BT /F1 9 Tf 11 TL 36 806 Td\n");
                // Lines are neither measured nor wrapped: a page holds 70 lines whatever their
                // length, and tabs become two spaces. For example, 141 lines give three pages, and
                // no lines give one empty page.
                for (int i = p * linesPerPage; i < Math.Min(lines.Length, (p + 1) * linesPerPage); ++i)
                    content.Append("(").Append(Escape(lines[i].Replace("\t", "  "))).Append(") Tj T*\n");
                content.Append("ET");
                string stream = content.ToString();
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (5 + p * 2) + " 0 R >>");
                objects.Add("<< /Length " + latin1.GetByteCount(stream) + " >>\nstream\n" + stream + "\nendstream");
            }

            using (MemoryStream pdf = new MemoryStream())
            {
                List<long> offsets = new List<long>();
                Write(pdf, latin1, "%PDF-1.4\n");
                for (int i = 0; i < objects.Count; ++i)
                {
                    offsets.Add(pdf.Position);
                    Write(pdf, latin1, (i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n");
                }
                long xref = pdf.Position;
                StringBuilder table = new StringBuilder("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
                foreach (long offset in offsets)
                    table.Append(offset.ToString("0000000000", CultureInfo.InvariantCulture)).Append(" 00000 n \n");
                table.Append("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                Write(pdf, latin1, table.ToString());
                File.WriteAllBytes(fileName, pdf.ToArray());
            }
        }

        private static string Escape(string text)
        {
            return text.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)");
        }

        private static void Write(Stream stream, Encoding encoding, string text)
        {
            byte[] bytes = encoding.GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
        }
    }
}
