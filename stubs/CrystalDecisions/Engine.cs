// A stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine): the members
// that BioCommandReports calls, plus a plain text renderer for its viewer stand-in. A report is
// defined in code by its typed class (the .rpt files are absent): text objects placed by line and
// column, formula fields, tables and named subreports.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Text;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : Component
    {
        readonly List<ReportDocument> subreports = new List<ReportDocument>();
        ReportDocument parent;

        public string Name { get; set; }
        public Database Database { get; } = new Database();
        public DataDefinition DataDefinition { get; } = new DataDefinition();
        public ReportDefinition ReportDefinition { get; } = new ReportDefinition();

        public ReportDocument OpenSubreport(string subreportName)
        {
            ReportDocument sub = subreports.FirstOrDefault(s => s.Name == subreportName);
            if (sub == null)
                throw new ArgumentException("No subreport named " + subreportName + " in " + Name);
            return sub;
        }

        /// <summary>Gives the report's first table its data.</summary>
        public void SetDataSource(DataTable dataSource)
        {
            Database.Tables[0].SetDataSource(dataSource);
        }

        // The report definition, as a typed report's constructor lays it out.
        protected void AddTable(string name)
        {
            Database.Tables.Add(new Table(name));
        }

        protected TextObject AddText(string name, string text, int line, int column)
        {
            var textObject = new TextObject { Name = name, Text = text, Top = line, Left = column };
            ReportDefinition.ReportObjects.Add(textObject);
            return textObject;
        }

        /// <summary>A formula field, and the text object (if any) that heads its column.</summary>
        protected void AddFormula(string name, string headingName)
        {
            DataDefinition.FormulaFields.Add(new FormulaFieldDefinition { Name = name, HeadingName = headingName });
        }

        protected void AddSubreport(string name, ReportDocument subreport)
        {
            subreport.Name = name;
            subreport.parent = this;
            subreports.Add(subreport);
        }

        /// <summary>
        /// The report as plain text: its text objects line by line, then its detail rows, then each
        /// subreport that has detail. A report with formula fields shows those that name a column
        /// ({table.column}) as its detail; one without shows every column of its own table.
        /// </summary>
        internal string Render()
        {
            var text = new StringBuilder();
            var headings = new HashSet<string>(DataDefinition.FormulaFields.Select(f => f.HeadingName).Where(h => h != null));
            foreach (var line in ReportDefinition.ReportObjects.OfType<TextObject>().Where(t => !headings.Contains(t.Name)).GroupBy(t => t.Top).OrderBy(g => g.Key))
                text.AppendLine(string.Join("  ", line.OrderBy(t => t.Left).Select(t => t.Text).Where(t => !string.IsNullOrEmpty(t))));
            List<string> header;
            List<string[]> rows;
            if (Detail(out header, out rows))
                RenderTable(text, header, rows);
            foreach (ReportDocument sub in subreports)
            {
                if (sub.Detail(out header, out rows))
                {
                    text.AppendLine().AppendLine(new string('=', 100));
                    text.Append(sub.Render());
                }
            }
            return text.ToString();
        }

        bool Detail(out List<string> header, out List<string[]> rows)
        {
            header = new List<string>();
            rows = new List<string[]>();
            if (DataDefinition.FormulaFields.Count == 0)
            {
                DataTable own = Database.Tables.Count > 0 ? Database.Tables[0].DataSource : null;
                if (own == null)
                    return false;
                header.AddRange(own.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
                rows.AddRange(own.Rows.Cast<DataRow>().Select(r => r.ItemArray.Select(Convert.ToString).ToArray()));
                return true;
            }
            DataTable source = null;
            var columns = new List<string>();
            foreach (FormulaFieldDefinition formula in DataDefinition.FormulaFields)
            {
                string reference = formula.Text ?? "";
                int dot = reference.IndexOf('.');
                if (!reference.StartsWith("{") || !reference.EndsWith("}") || dot < 0)
                    continue;
                source = source ?? FindTable(reference.Substring(1, dot - 1));
                columns.Add(reference.Substring(dot + 1, reference.Length - dot - 2));
                TextObject heading = formula.HeadingName == null ? null : ReportDefinition.ReportObjects[formula.HeadingName] as TextObject;
                header.Add(heading != null ? heading.Text : columns[columns.Count - 1]);
            }
            if (source == null)
                return false;
            foreach (DataRow row in source.Rows)
                rows.Add(columns.Select(c => source.Columns.Contains(c) ? Convert.ToString(row[c]) : "").ToArray());
            return true;
        }

        DataTable FindTable(string name)
        {
            for (ReportDocument report = this; report != null; report = report.parent)
            {
                Table table = report.Database.Tables.FirstOrDefault(t => t.Name == name && t.DataSource != null);
                if (table != null)
                    return table.DataSource;
            }
            return null;
        }

        static void RenderTable(StringBuilder text, List<string> header, List<string[]> rows)
        {
            int[] widths = header.Select((h, i) => Math.Max(h.Length, rows.Select(r => r[i].Length).DefaultIfEmpty(0).Max())).ToArray();
            Func<IEnumerable<string>, string> format = cells => string.Join("  ", cells.Select((c, i) => c.PadRight(widths[i]))).TrimEnd();
            text.AppendLine().AppendLine(format(header));
            text.AppendLine(format(widths.Select(w => new string('-', w))));
            foreach (string[] row in rows)
                text.AppendLine(format(row));
            if (rows.Count == 0)
                text.AppendLine("(no records)");
        }
    }

    public class Database
    {
        public Tables Tables { get; } = new Tables();
    }

    public class Tables : List<Table>
    {
    }

    public class Table
    {
        public Table(string name)
        {
            Name = name;
        }

        public string Name { get; }
        internal DataTable DataSource { get; private set; }

        public void SetDataSource(DataTable dataSource)
        {
            DataSource = dataSource;
        }
    }

    public class DataDefinition
    {
        public FormulaFieldDefinitions FormulaFields { get; } = new FormulaFieldDefinitions();
    }

    public class FormulaFieldDefinitions : List<FormulaFieldDefinition>
    {
        /// <summary>The field of that name, or null.</summary>
        public FormulaFieldDefinition this[string name] => this.FirstOrDefault(f => f.Name == name);
    }

    public class FormulaFieldDefinition
    {
        public string Name { get; internal set; }
        public string Text { get; set; }
        internal string HeadingName { get; set; }
    }

    public class ReportDefinition
    {
        public ReportObjects ReportObjects { get; } = new ReportObjects();
    }

    public class ReportObjects : List<ReportObject>
    {
        /// <summary>The object of that name, or null.</summary>
        public ReportObject this[string name] => this.FirstOrDefault(o => o.Name == name);
    }

    public class ReportObject
    {
        public string Name { get; internal set; }
        /// <summary>Here the line of the report the object stands on.</summary>
        public int Top { get; set; }
        /// <summary>Here the object's order within its line.</summary>
        public int Left { get; set; }
    }

    public class TextObject : ReportObject
    {
        public string Text { get; set; }
    }
}
