// Stands in for Crystal Reports' report engine (CrystalDecisions.CrystalReports.Engine). A plain renderer: Load keeps
// the .rpt path (the .rpt itself is not read: it has no formulas, objects or tables of its own here), SetDataSource,
// parameters, formulas and the selection formula keep what they are given, and Export / ExportToDisk /
// PrintToPrinter write the report's parameter values and data rows to a file (PDF: a readable PDF of those lines;
// a printer: <PrinterName>.txt beside the program, appended).
using System;
using System.Collections;
using System.Data;
using System.IO;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : IDisposable
    {
        private readonly ExportOptions exportOptions = new ExportOptions();
        private readonly PrintOptions printOptions = new PrintOptions();
        private readonly DataDefinition dataDefinition = new DataDefinition();
        private readonly ReportDefinition reportDefinition = new ReportDefinition();
        private readonly Database database = new Database();
        private readonly Hashtable subreports = new Hashtable();
        private DataSet dataSource;

        public string FileName { get; private set; }
        public string RecordSelectionFormula { get; set; }
        public ExportOptions ExportOptions { get { return exportOptions; } }
        public PrintOptions PrintOptions { get { return printOptions; } }
        public DataDefinition DataDefinition { get { return dataDefinition; } }
        public ReportDefinition ReportDefinition { get { return reportDefinition; } }
        public Database Database { get { return database; } }

        /// <summary>The data given by SetDataSource, or null.</summary>
        public DataSet DataSource { get { return dataSource; } }

        public void Load(string filename)
        {
            Load(filename, OpenReportMethod.OpenReportByDefault);
        }

        public void Load(string filename, OpenReportMethod openMethod)
        {
            // A missing file throws FileNotFoundException here, where Crystal Reports throws its
            // LoadSaveReportException; the .rpt is never opened, so any existing file passes.
            if (!File.Exists(filename))
                throw new FileNotFoundException("Report file not found.", filename);
            FileName = filename;
        }

        public void SetDataSource(DataSet dataSet)
        {
            dataSource = dataSet;
        }

        public void SetDataSource(DataTable dataTable)
        {
            if (dataTable.DataSet != null)
            {
                dataSource = dataTable.DataSet;
                return;
            }
            dataSource = new DataSet();
            dataSource.Tables.Add(dataTable.Copy());
        }

        public void SetParameterValue(string name, object value)
        {
            ParameterValues values = new ParameterValues();
            ParameterDiscreteValue discrete = new ParameterDiscreteValue();
            discrete.Value = value;
            values.Add(discrete);
            // A name the report lacks is added as a new parameter by the name indexer, so this
            // call never fails, unlike Crystal Reports, which throws for an unknown parameter.
            dataDefinition.ParameterFields[name].ApplyCurrentValues(values);
        }

        public ReportDocument OpenSubreport(string subreportName)
        {
            // Crystal Reports opens a subreport defined in the loaded .rpt. Here a name gets a new
            // empty document the first time it is asked for and the same one afterwards, so values
            // and a data source set on it stay between calls.
            ReportDocument subreport = (ReportDocument)subreports[subreportName];
            if (subreport == null)
            {
                subreport = new ReportDocument();
                subreport.FileName = subreportName;
                subreports[subreportName] = subreport;
            }
            return subreport;
        }

        /// <summary>Exports as ExportOptions say (format, and the DiskFileName of DiskFileDestinationOptions).</summary>
        public void Export()
        {
            DiskFileDestinationOptions disk = exportOptions.DestinationOptions as DiskFileDestinationOptions;
            if (exportOptions.ExportDestinationType != ExportDestinationType.DiskFile || disk == null || string.IsNullOrEmpty(disk.DiskFileName))
                throw new InvalidOperationException("Export needs a disk file destination.");
            ExportToDisk(exportOptions.ExportFormatType, disk.DiskFileName);
        }

        public void ExportToDisk(ExportFormatType formatType, string fileName)
        {
            string[] lines = ReportRenderer.Lines(this);
            if (formatType == ExportFormatType.PortableDocFormat)
                ReportRenderer.WritePdf(fileName, lines);
            else
                File.WriteAllLines(fileName, lines);
        }

        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            string printer = string.IsNullOrEmpty(printOptions.PrinterName) ? "printer" : printOptions.PrinterName;
            foreach (char c in Path.GetInvalidFileNameChars())
                printer = printer.Replace(c, '_');
            string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, printer + ".txt");
            string[] lines = ReportRenderer.Lines(this);
            // collated, startPageN and endPageN are ignored, so each copy is the whole report, and
            // nCopies of 0 or less still writes one copy.
            for (int copy = 0; copy < Math.Max(1, nCopies); ++copy)
                File.AppendAllLines(file, lines);
        }

        /// <summary>
        /// Close releases nothing here, unlike Crystal Reports, where it frees the loaded report.
        /// </summary>
        public void Close()
        {
        }

        public void Dispose()
        {
            Close();
        }
    }

    public class PrintOptions
    {
        public string PrinterName { get; set; }
    }

    public class DataDefinition
    {
        private readonly FormulaFieldDefinitions formulaFields = new FormulaFieldDefinitions();
        private readonly ParameterFieldDefinitions parameterFields = new ParameterFieldDefinitions();

        public FormulaFieldDefinitions FormulaFields { get { return formulaFields; } }
        public ParameterFieldDefinitions ParameterFields { get { return parameterFields; } }
    }

    public class FormulaFieldDefinition
    {
        public FormulaFieldDefinition(string name, FieldValueType valueType)
        {
            Name = name;
            ValueType = valueType;
            Text = "";
        }

        public string Name { get; private set; }
        public FieldValueType ValueType { get; private set; }
        public string Text { get; set; }

        /// <summary>A formula is taken as it is written.</summary>
        public bool Check(out string errorText)
        {
            errorText = "";
            return true;
        }
    }

    public class FormulaFieldDefinitions : CollectionBase
    {
        public FormulaFieldDefinition this[int index]
        {
            get { return (FormulaFieldDefinition)InnerList[index]; }
        }
    }

    public class ParameterFieldDefinition
    {
        private ParameterValues currentValues = new ParameterValues();

        public ParameterFieldDefinition(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }
        public ParameterValues CurrentValues { get { return currentValues; } }

        public void ApplyCurrentValues(ParameterValues currentValues)
        {
            this.currentValues = currentValues;
        }
    }

    /// <summary>A parameter asked for by name is there to take its values.</summary>
    public class ParameterFieldDefinitions : CollectionBase
    {
        public ParameterFieldDefinition this[int index]
        {
            get { return (ParameterFieldDefinition)InnerList[index]; }
        }

        public ParameterFieldDefinition this[string name]
        {
            get
            {
                foreach (ParameterFieldDefinition field in InnerList)
                {
                    if (string.Equals(field.Name, name, StringComparison.OrdinalIgnoreCase))
                        return field;
                }
                ParameterFieldDefinition added = new ParameterFieldDefinition(name);
                InnerList.Add(added);
                return added;
            }
        }
    }

    public class ReportDefinition
    {
        private readonly ReportObjects reportObjects = new ReportObjects();
        private readonly Sections sections = new Sections();

        public ReportObjects ReportObjects { get { return reportObjects; } }
        public Sections Sections { get { return sections; } }
    }

    public class ReportObject
    {
        public string Name { get; protected set; }
        public virtual ReportObjectKind Kind { get { return ReportObjectKind.FieldObject; } }
    }

    public class SubreportObject : ReportObject
    {
        private readonly ReportDocument parent;

        public SubreportObject(ReportDocument parent, string subreportName)
        {
            this.parent = parent;
            Name = subreportName;
            SubreportName = subreportName;
        }

        public string SubreportName { get; private set; }
        public override ReportObjectKind Kind { get { return ReportObjectKind.SubreportObject; } }

        public ReportDocument OpenSubreport(string subreportName)
        {
            return parent.OpenSubreport(subreportName);
        }
    }

    public class ReportObjects : CollectionBase
    {
        public ReportObject this[int index]
        {
            get { return (ReportObject)InnerList[index]; }
        }
    }

    public class Section
    {
        private readonly ReportObjects reportObjects = new ReportObjects();

        public string Name { get; set; }
        public ReportObjects ReportObjects { get { return reportObjects; } }
    }

    public class Sections : CollectionBase
    {
        public Section this[int index]
        {
            get { return (Section)InnerList[index]; }
        }
    }

    public class Database
    {
        private readonly Tables tables = new Tables();

        public Tables Tables { get { return tables; } }
    }

    public class Table
    {
        private TableLogOnInfo logOnInfo = new TableLogOnInfo();

        public string Name { get; set; }
        public string Location { get; set; }
        public TableLogOnInfo LogOnInfo { get { return logOnInfo; } }

        public void ApplyLogOnInfo(TableLogOnInfo logOnInfo)
        {
            this.logOnInfo = logOnInfo;
        }

        /// <summary>There is no database behind the stand-in's tables: a table with log-on data counts as reachable.</summary>
        public bool TestConnectivity()
        {
            return logOnInfo != null && logOnInfo.ConnectionInfo != null;
        }
    }

    public class Tables : CollectionBase
    {
        public Table this[int index]
        {
            get { return (Table)InnerList[index]; }
        }
    }
}
