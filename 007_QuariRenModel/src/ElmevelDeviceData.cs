using System;

namespace ElmevelDeviceReader
{
    /// <summary>
    /// One record read from a clock device.
    /// </summary>
    public class ElmevelDeviceData
    {
        public Int64 Code { get; set; }

        public DateTime TrafficDateTime { get; set; }
    }
}
