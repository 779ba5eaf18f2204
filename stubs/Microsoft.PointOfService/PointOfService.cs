// Stands in for Microsoft.PointOfService (POS for .NET): the DirectIO result and the event arguments that a
// service object hands to the application.
namespace Microsoft.PointOfService
{
    using System;

    /// <summary>What DirectIO gives back: a number and an object, as the service object fills them.</summary>
    public struct DirectIOData
    {
        private readonly int data;
        private readonly object obj;

        public DirectIOData(int data, object obj)
        {
            this.data = data;
            this.obj = obj;
        }

        public int Data
        {
            get { return data; }
        }

        public object Object
        {
            get { return obj; }
        }
    }

    public class PosEventArgs : EventArgs
    {
    }

    public class DirectIOEventArgs : PosEventArgs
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

    public class StatusUpdateEventArgs : PosEventArgs
    {
        public StatusUpdateEventArgs(int status)
        {
            Status = status;
        }

        public int Status { get; private set; }
    }

    public enum ErrorCode
    {
        Success = 0,
        Offline = 108,
        Failure = 111,
        Timeout = 112,
        Extended = 114,
    }

    public class DeviceErrorEventArgs : PosEventArgs
    {
        public DeviceErrorEventArgs(ErrorCode errorCode, int errorCodeExtended)
        {
            ErrorCode = errorCode;
            ErrorCodeExtended = errorCodeExtended;
        }

        public ErrorCode ErrorCode { get; private set; }

        public int ErrorCodeExtended { get; private set; }
    }

    public delegate void DirectIOEventHandler(object sender, DirectIOEventArgs e);

    public delegate void StatusUpdateEventHandler(object sender, StatusUpdateEventArgs e);

    public delegate void DeviceErrorEventHandler(object sender, DeviceErrorEventArgs e);
}
