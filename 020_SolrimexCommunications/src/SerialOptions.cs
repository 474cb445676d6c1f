using System;
using System.IO.Ports;
using System.Globalization;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Drawing.Design;

namespace Solrimex.Communications {
   /// <summary>
   /// A struct whose properties are the serial options that can be used on a Serial Port.
   /// Since this cannot be inherited from, this effectively is a copy of the SerialPort class with that class's dependency located here.
   /// </summary>
   /// <remarks>
   /// This class is mostly a property copy of the SerialPort class with some properties excluded and some serialization-relevant 
   /// changes such as the parity serialized as a string
   /// </remarks> 
   /// <seealso cref="SerialPort">System.IO.Ports.SerialPort</seealso>
   [Serializable]
   [ComVisible(false)]
   [TypeConverter(typeof(SerialOptionsConverter))]
   public partial struct SerialOptions {
      #region Constructors
      /// <summary>
      /// Initializes a new instance of the SerialOptions struct.
      /// </summary>
      /// <param name="portName">The COM port name.</param>
      /// <param name="baudRate">The communications speed to run at, 300-115200.</param>
      /// <param name="parity">The given parity.</param>
      /// <param name="dataBits">The number of dataBits.</param>
      /// <param name="stopBits">The amount of stopBits.</param>
      /// <param name="flowControlDsrDtr">Whether to use Dsr Dtr flowControl.</param>
      /// <param name="flowControlXonXoff">Whether to use XonXoff flow Control characters.</param>
      /// <param name="flowControlCtsRts">Whether to use CtsRts Control characters.</param>
      /// <param name="flowControlRs485">Whether to use RS485 instead of RS232</param>
      /// <param name="enableDtr">Whether to keep the enableDtr pin Hi or Lo.</param>
      /// <param name="enableRts">Whether to keep the enableRts pin Hi or Lo.</param>
      public SerialOptions(string portName, int baudRate, Parity parity, int dataBits, CommStopBits stopBits, bool flowControlDsrDtr, bool flowControlXonXoff, bool flowControlCtsRts, bool flowControlRs485, bool enableDtr, bool enableRts) {
         // The fields are assigned directly, so the DataBits range check in the property setter
         // does not apply here. A value outside 5 to 8 passed to this constructor is stored as
         // given.
         this.m_PortName = portName;
         this.m_BaudRate = baudRate;
         this.m_Parity = parity;
         this.m_DataBits = dataBits;
         this.m_StopBits = stopBits;
         this.m_CtsRts = flowControlCtsRts;
         this.m_DsrDtr = flowControlDsrDtr;
         this.m_XonXoff = flowControlXonXoff;
         this.m_Rs485 = flowControlRs485;
         this.m_Dtr = enableDtr;
         this.m_Rts = enableRts;
      }

      /// <summary>
      /// Initializes a new instance of the SerialOptions struct using another struct.
      /// </summary>
      /// <param name="copy">The original struct.</param>
      public SerialOptions(SerialOptions copy) {
         // This copies through the public getters. Every field is a value type or an immutable
         // string, so the new struct shares no mutable state with the source.
         this.m_PortName = copy.PortName;
         this.m_BaudRate = copy.BaudRate;
         this.m_Parity = copy.Parity;
         this.m_DataBits = copy.DataBits;
         this.m_StopBits = copy.StopBits;
         this.m_XonXoff = copy.FlowControlXonXoff;
         this.m_DsrDtr = copy.FlowControlDsrDtr;
         this.m_CtsRts = copy.FlowControlCtsRts;
         this.m_Rs485 = copy.FlowControlRs485;
         this.m_Dtr = copy.EnableDtr;
         this.m_Rts = copy.EnableRts;
      }
      #endregion

      #region class fields
      /// <summary>
      /// The DefaultValue attributes on the properties only tell the property grid which values
      /// count as defaults for reset and bold display. A default(SerialOptions) still has a null
      /// PortName, a zero BaudRate and zero DataBits, and all flags are false.
      /// </summary>
      private string m_PortName;

      private int m_BaudRate;

      private Parity m_Parity;

      private int m_DataBits;

      private CommStopBits m_StopBits;

      private bool m_CtsRts;

      private bool m_DsrDtr;

      private bool m_XonXoff;

      private bool m_Rs485;

      private bool m_Dtr;

      private bool m_Rts;
      #endregion


      #region Class Properties

      /// <summary>
      /// Gets or sets the communications port, including but not limited to all available COM ports.
      /// </summary>
      /// <value>A <see cref="System.String">String</see> that represents the communications port, such as COM1.</value> 
      [Category("Behavior")]
      [Description("The name of the communications port used to make the connection.")]
      [Browsable(true)]
      [DefaultValue("COM1")]
      public string PortName {
         get { return this.m_PortName; }
         set {
            this.m_PortName = value;
         }
      }

      /// <summary>
      /// Gets or sets the communication speed. Valid values are 300-115200.
      /// </summary>
      /// <value>An <see cref="System.Int32">int</see> that represents the current communication speed.
      /// The default setting is 115200.</value>
      [Category("Behavior")]
      [Description("The communications speed of the connection.")]
      [Browsable(true)]
      [DefaultValue(115200)]
      public int BaudRate {
         get { return this.m_BaudRate; }
         set { this.m_BaudRate = value; }
      }

      /// <summary>
      /// Gets or sets the Parity-checking protocol.
      /// </summary>
      /// <remarks>
      /// This uses the System.IO.Ports.Parity Enum so any value must be within that Enum.
      /// </remarks>
      [Description("The type of parity checking that is performed.")]
      [Browsable(true)]
      [Category("Behavior")]
      public Parity Parity {
         // This property has no DefaultValue attribute, so the property grid always shows the
         // parity as modified and cannot reset it.
         get { return this.m_Parity; }
         set { this.m_Parity = value; }
      }

      /// <summary>
      /// Gets or sets the number of dataBits per byte. Valid values are 5,6,7,8.
      /// </summary>
      /// <value>An <see cref="System.Int32">int</see> that returns the number of dataBits per byte.</value>
      /// <remarks>
      /// The default value of the number of dataBits that are sent or recieved is 8.
      /// The set accessor rejects any value outside [5,8].
      /// </remarks>
      [Category("Behavior")]
      [Description("The number of bits in each byte that is transmitted or received (5,6,7, or 8).")]
      [Browsable(true)]
      [DefaultValue(8)]
      public int DataBits {
         get { return this.m_DataBits; }
         set {
            // Values are limited to 5 through 8. A rejected value leaves the previous DataBits
            // unchanged.
            if (value < 5) {
               throw new ArgumentOutOfRangeException("DataBits must be at least 5");
            }
            else if (value > 8) {
               throw new ArgumentOutOfRangeException("DataBits cannot exceed 8.");
            }
            else {
               this.m_DataBits = value;
            }
         }
      }

      /// <summary>
      /// Gets or sets the stop-bit setting for the serial port connection.
      /// </summary>
      [Category("Behavior")]
      [Description("The number of stopbits to use.")]
      [Browsable(true)]
      [DefaultValue(CommStopBits.One)]
      public CommStopBits StopBits {
         get { return this.m_StopBits; }
         set { this.m_StopBits = value; }
      }

      /// <summary>
      /// Gets or sets whether CTS and RTS signals are used for handshaking.
      /// <value>true - will use CTS/RTS flowControl.<br />false - Will not flowControl the connection.</value>
      /// </summary>
      [Category("Behavior")]
      [Description("Whether CTS and RTS signals should be used for handshaking.")]
      [Browsable(true)]
      [DefaultValue(true)]
      public bool FlowControlCtsRts {
         get { return this.m_CtsRts; }
         set { this.m_CtsRts = value; }
      }

      /// <summary>
      /// Gets or sets whether DSR and DTR signals are used for handshaking.
      /// <value>true - will use DSR/DTR flowControl.<br />false - Will not flowControl the connection.</value>
      /// </summary>
      [Category("Behavior")]
      [Description("Whether DSR and DTR signals should be used for handshaking.")]
      [Browsable(true)]
      [DefaultValue(false)]
      public bool FlowControlDsrDtr {
         get { return this.m_DsrDtr; }
         set { this.m_DsrDtr = value; }
      }

      /// <summary>
      /// Gets or sets whether to use XonXoff transmit control characters.
      /// </summary>
      /// <value>Value of type <see cref="System.Boolean">bool</see> to use
      /// XonXoff flow control.</value>
      [Category("Behavior")]
      [Description("Whether Xon and Xoff characters should be used for handshaking.")]
      [Browsable(true)]
      [DefaultValue(false)]
      public bool FlowControlXonXoff {
         get { return this.m_XonXoff; }
         set { this.m_XonXoff = value; }
      }

      /// <summary>
      /// Gets or sets whether to use Rs485 instead of Rs232.
      /// </summary>
      /// <value>Of type <see cref="System.Boolean">bool</see> that turns on and off Rs485 compatability.</value>
      [Category("Behavior")]
      [Description("Whether this is a RS485 connection (else it is an RS232).")]
      [Browsable(true)]
      [DefaultValue(false)]
      public bool FlowControlRs485 {
         get { return this.m_Rs485; }
         set { this.m_Rs485 = value; }
      }

      /// <summary>
      /// Gets or sets the DataTerminal control signal.
      /// </summary>
      /// <value>Valid values are the <see cref="System.Boolean">boolean</see> literals true or false.</value>
      [Category("Behavior")]
      [Description("Whether the DTR signal should be enabled.")]
      [Browsable(true)]
      [DefaultValue(true)]
      public bool EnableDtr {
         get { return this.m_Dtr; }
         set { this.m_Dtr = value; }
      }

      /// <summary>
      /// Gets or sets the RequestToSend control signal
      /// </summary>
      /// <value>Valid values are the <see cref="System.Boolean">boolean</see> literals true or false</value>
      [Category("Behavior")]
      [Description("Whether the RTS signal should be enabled.")]
      [Browsable(true)]
      [DefaultValue(true)]
      public bool EnableRts {
         get { return this.m_Rts; }
         set { this.m_Rts = value; }
      }
      #endregion

      #region miscellaneous methods
      private static Parity GetParityFromString(string parity) {
         // Lowercasing with the invariant culture makes the match independent of the current
         // culture, so "E" always becomes "e". A null argument throws here.
         string Result = parity.ToLower(new CultureInfo("")); // this statement processes the input 'string'.
         // Only single letters match. A full word such as "even", an empty string or an unknown
         // letter falls through to the default case.
         switch (Result) {
            case "m":
               return Parity.Mark;
            case "o":
               return Parity.Odd;
            case "e":
               return Parity.Even;
            case "s":
               return Parity.Space;
            case "n":
               return Parity.None;
            // Unrecognised input is treated as no parity rather than rejected, so it is
            // indistinguishable from "n".
            default:
               return Parity.None;
         }
      }

      /// <summary>
      /// Returns a connection string from the SerialOptions struct.
      /// </summary>
      /// <returns>A string value that represents the current object in a format that can be sent to a device for processing into a SerialOptions struct.</returns>
      public override string ToString() {
         // The result has the form port:baud,parity,databits,stopbits followed by one flag per
         // enabled option, for example COM1:115200,<parity>,8,1.5,DTR,RTS. The parity text comes
         // from GetStringFromParity. A null PortName concatenates as empty, so the string then
         // begins with ":".
         string result =
            PortName + ":" + 
            BaudRate.ToString(new NumberFormatInfo()) + "," + 
            GetStringFromParity(this.Parity) + "," + 
            DataBits.ToString(new NumberFormatInfo()) + ","; // creates the process-able string that serializes the SerialOptions struct object.
         // Any StopBits value other than OnePointFive or Two is written as 1.
         double StopBitValue = 1;
         switch (StopBits) {
            case CommStopBits.OnePointFive:
               StopBitValue = 1.5;
               break;
            case CommStopBits.Two:
               StopBitValue = 2;
               break;
            default:
               break;
         }
         // The fresh NumberFormatInfo keeps "." as the decimal separator, so OnePointFive is
         // always written as 1.5 and never as 1,5. A comma there would be read as a field
         // separator.
         result += StopBitValue.ToString(new NumberFormatInfo());
         // checks the toggles on the object for which flowControl properties should be added to the result string.
         if (this.EnableDtr == true) result += ",DTR";
         if (this.EnableRts == true) result += ",RTS";
         if (this.FlowControlCtsRts == true) result += ",CTSRTS";
         if (this.FlowControlDsrDtr == true) result += ",DSRDTR";
         if (this.FlowControlRs485 == true) result += ",RS485";
         if (this.FlowControlXonXoff == true) result += ",XONXOFF";
         return result;
      }
      #endregion
   }
}
