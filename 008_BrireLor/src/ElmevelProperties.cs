using System.ComponentModel;

namespace BrireLor
{
    public static class ElmevelProperties
    {
        /// <summary>
        /// True only while a designer hosts the control.
        /// </summary>
        public static bool IsInDesignMode()
        {
            return LicenseManager.UsageMode == LicenseUsageMode.Designtime;
        }
    }
}
