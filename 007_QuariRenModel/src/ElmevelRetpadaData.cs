using System;

namespace ElmevelReganaMecived
{
    /// <summary>
    /// One record read from a clock device.
    /// </summary>
    public class ElmevelRetpadaData
    {
        public Int64 Code { get; set; }

        public DateTime TrafficDateTime { get; set; }
    }
}
