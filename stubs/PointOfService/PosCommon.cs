// Stands in for POS for .NET's PosCommon: the open / claim / enable life of every device, DirectIO,
// CheckHealth and the error and DirectIO events.
using System;
using System.Collections.Generic;

namespace Microsoft.PointOfService
{
    /// <summary>
    /// Tracks open, claim and enable state in three fields that VerifyState checks for subclasses.
    /// DeviceEnabled can be set true only while claimed, Release and Close clear both flags, and
    /// Dispose closes a device left open.
    /// </summary>
    public abstract class PosCommon : IDisposable
    {
        private ControlState state = ControlState.Closed;
        private bool claimed;
        private bool enabled;
        private readonly Dictionary<string, string> statistics = new Dictionary<string, string>();

        public virtual event DirectIOEventHandler DirectIOEvent;
        public virtual event DeviceErrorEventHandler ErrorEvent;

        public string DevicePath { get; set; }

        public virtual ControlState State
        {
            get { return state; }
        }

        public virtual bool Claimed
        {
            get { return claimed; }
        }

        public virtual void Open()
        {
            if (state != ControlState.Closed)
                throw new PosControlException("The device is already open.", ErrorCode.Illegal);
            state = ControlState.Idle;
        }

        public virtual void Close()
        {
            enabled = false;
            claimed = false;
            state = ControlState.Closed;
        }

        /// <summary>
        /// Claim always succeeds at once here, ignoring the timeout and whether the device is open,
        /// unlike POS for .NET, where claiming a closed device throws.
        /// </summary>
        public virtual void Claim(int timeout)
        {
            claimed = true;
        }

        public virtual void Release()
        {
            enabled = false;
            claimed = false;
        }

        public virtual bool DeviceEnabled
        {
            get { return enabled; }
            set
            {
                if (value && !claimed)
                    throw new PosControlException("The device must be claimed before it is enabled.", ErrorCode.NotClaimed);
                enabled = value;
            }
        }

        public virtual string CheckHealthText
        {
            get { return ""; }
        }

        public virtual string CheckHealth(HealthCheckLevel level)
        {
            VerifyState(true, true);
            return "OK";
        }

        /// <summary>Commands a device does not know are answered with the data and object given.</summary>
        public virtual DirectIOData DirectIO(int command, int data, object obj)
        {
            return new DirectIOData(data, obj);
        }

        /// <summary>Throws unless the device is claimed and/or enabled as asked.</summary>
        protected void VerifyState(bool mustBeClaimed, bool mustBeEnabled)
        {
            if (mustBeClaimed && !claimed)
                throw new PosControlException("The device is not claimed.", ErrorCode.NotClaimed);
            if (mustBeEnabled && !enabled)
                throw new PosControlException("The device is not enabled.", ErrorCode.Disabled);
        }

        protected void SetStatisticValue(string name, string value)
        {
            statistics[name] = value;
        }

        protected void RaiseDirectIOEvent(DirectIOEventArgs e)
        {
            DirectIOEventHandler handler = DirectIOEvent;
            if (handler != null)
                handler(this, e);
        }

        protected void RaiseErrorEvent(DeviceErrorEventArgs e)
        {
            DeviceErrorEventHandler handler = ErrorEvent;
            if (handler != null)
                handler(this, e);
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing && state != ControlState.Closed)
                Close();
        }
    }
}
