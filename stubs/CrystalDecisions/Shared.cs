// Stands in for Crystal Reports' CrystalDecisions.Shared: export options and destinations, connection and log-on
// information, parameter values and the enums that the till (018), the peripherals set-up (025) and the back office
// (026) use.
using System.Collections;

namespace CrystalDecisions.Shared
{
    public enum ExportFormatType
    {
        NoFormat = 0,
        CrystalReport = 1,
        RichText = 2,
        WordForWindows = 3,
        Excel = 4,
        PortableDocFormat = 5,
        Text = 8
    }

    /// <summary>
    /// Crystal Reports has further destinations, such as e-mail. Here there are only none and a
    /// disk file, the one destination Export accepts.
    /// </summary>
    public enum ExportDestinationType
    {
        NoDestination = 0,
        DiskFile = 1
    }

    public enum OpenReportMethod
    {
        OpenReportByDefault = 0,
        OpenReportByTempCopy = 1
    }

    public enum FieldValueType
    {
        UnknownField = 0,
        NumberField = 7,
        CurrencyField = 8,
        BooleanField = 9,
        DateField = 10,
        TimeField = 11,
        StringField = 12,
        DateTimeField = 15
    }

    public enum ReportObjectKind
    {
        FieldObject = 1,
        TextObject = 2,
        LineObject = 3,
        BoxObject = 4,
        SubreportObject = 5
    }

    public class DiskFileDestinationOptions
    {
        public string DiskFileName { get; set; }
    }

    public class ExportOptions
    {
        public ExportFormatType ExportFormatType { get; set; }
        public ExportDestinationType ExportDestinationType { get; set; }
        public object DestinationOptions { get; set; }
    }

    public class ConnectionInfo
    {
        public string ServerName { get; set; }
        public string DatabaseName { get; set; }
        public string UserID { get; set; }
        public string Password { get; set; }
    }

    public class TableLogOnInfo
    {
        public TableLogOnInfo()
        {
            ConnectionInfo = new ConnectionInfo();
        }

        public ConnectionInfo ConnectionInfo { get; set; }
        public string TableName { get; set; }
    }

    public abstract class ParameterValue
    {
    }

    public class ParameterDiscreteValue : ParameterValue
    {
        public object Value { get; set; }
    }

    public class ParameterValues : CollectionBase
    {
        public void Add(ParameterValue value)
        {
            InnerList.Add(value);
        }

        public ParameterValue this[int index]
        {
            get { return (ParameterValue)InnerList[index]; }
        }
    }
}
