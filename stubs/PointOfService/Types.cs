// Stands in for POS for .NET (Microsoft.PointOfService): the enums, constants, event arguments and exceptions
// that the till (018), the peripherals set-up (025) and the scale service object (003) use.
using System;

namespace Microsoft.PointOfService
{
    /// <summary>Device type names, as service objects declare them in ServiceObjectAttribute.</summary>
    public static class DeviceType
    {
        /// <summary>
        /// These are plain declarations. The device type names are the text that PosExplorer
        /// matches, and the exceptions and event arguments only carry the values given to their
        /// constructors. ServiceObjectAttribute keeps the type, name and description, and drops the
        /// two version numbers.
        /// </summary>
        public const string CashDrawer = "CashDrawer";
        public const string FiscalPrinter = "FiscalPrinter";
        public const string LineDisplay = "LineDisplay";
        public const string PosPrinter = "PosPrinter";
        public const string Scale = "Scale";
    }

    public enum ErrorCode
    {
        Success = 0,
        Closed = 101,
        Claimed = 102,
        NotClaimed = 103,
        NoService = 104,
        Disabled = 105,
        Illegal = 106,
        NoHardware = 107,
        Offline = 108,
        NoExist = 109,
        Exists = 110,
        Failure = 111,
        Timeout = 112,
        Busy = 113,
        Extended = 114
    }

    public enum ErrorLocus { Output = 1, Input = 2, InputData = 3 }

    public enum ErrorResponse { Retry = 11, Clear = 12, ContinueInput = 13 }

    public enum StatusNotify { Disabled = 1, Enabled = 2 }

    public enum WeightUnit { Gram = 1, Kilogram = 2, Ounce = 3, Pound = 4 }

    public enum HealthCheckLevel { Internal = 1, External = 2, Interactive = 3 }

    public enum ControlState { Closed = 1, Idle = 2, Busy = 3, Error = 4 }

    public enum PrinterStation { None = 0, Journal = 1, Receipt = 2, Slip = 4 }

    public enum FiscalAdjustment { AmountDiscount = 1, AmountSurcharge = 2, PercentageDiscount = 3, PercentageSurcharge = 4 }

    /// <summary>Marks a class as a service object, so PosExplorer lists and creates it.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false, Inherited = false)]
    public sealed class ServiceObjectAttribute : Attribute
    {
        public ServiceObjectAttribute(string deviceType, string name, string description, int uposMajorVersion, int uposMinorVersion)
        {
            DeviceType = deviceType;
            Name = name;
            Description = description;
        }

        public string DeviceType { get; private set; }
        public string Name { get; private set; }
        public string Description { get; private set; }
    }

    public class PosException : Exception
    {
        public PosException(string message, ErrorCode errorCode) : base(message)
        {
            ErrorCode = errorCode;
        }

        public ErrorCode ErrorCode { get; private set; }
    }

    public class PosControlException : PosException
    {
        public PosControlException(string message, ErrorCode errorCode) : base(message, errorCode)
        {
        }
    }

    public class DeviceErrorEventArgs : EventArgs
    {
        public DeviceErrorEventArgs(ErrorCode errorCode, int errorCodeExtended, ErrorLocus errorLocus, ErrorResponse errorResponse)
        {
            ErrorCode = errorCode;
            ErrorCodeExtended = errorCodeExtended;
            ErrorLocus = errorLocus;
            ErrorResponse = errorResponse;
        }

        public ErrorCode ErrorCode { get; private set; }
        public int ErrorCodeExtended { get; private set; }
        public ErrorLocus ErrorLocus { get; private set; }
        public ErrorResponse ErrorResponse { get; set; }
    }

    public delegate void DeviceErrorEventHandler(object sender, DeviceErrorEventArgs e);

    public class DirectIOEventArgs : EventArgs
    {
        public DirectIOEventArgs(int eventNumber, int data, object obj)
        {
            EventNumber = eventNumber;
            Data = data;
            Object = obj;
        }

        public int EventNumber { get; private set; }
        public int Data { get; set; }
        public object Object { get; set; }
    }

    public delegate void DirectIOEventHandler(object sender, DirectIOEventArgs e);

    public struct DirectIOData
    {
        private readonly int data;
        private readonly object obj;

        public DirectIOData(int data, object obj)
        {
            this.data = data;
            this.obj = obj;
        }

        public int Data { get { return data; } }
        public object Object { get { return obj; } }
    }
}
