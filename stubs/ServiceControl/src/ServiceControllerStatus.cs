// Stand-in for System.ServiceProcess.ServiceControllerStatus and System.ServiceProcess.TimeoutException (Windows SCM client types), with the real values.
using System;
using System.Runtime.Serialization;

namespace System.ServiceProcess
{
    public enum ServiceControllerStatus
    {
        Stopped = 1,
        StartPending = 2,
        StopPending = 3,
        Running = 4,
        ContinuePending = 5,
        PausePending = 6,
        Paused = 7
    }

    [Serializable]
    public class TimeoutException : SystemException
    {
        public TimeoutException() { }
        public TimeoutException(string message) : base(message) { }
        protected TimeoutException(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }
}
