using System;

namespace QuariRen.Model
{
    /// <summary>
    /// اطلاعات خواندن از یک دستگاه کارتخوان و ساعت
    /// </summary>
    public class ElmevelDevice
    {
        /// <summary>
        /// Device number, leave code and mission code are plain integers. IP, serial number and
        /// activation code are kept as text and are not checked here.
        /// </summary>
        public Int64 ID { get; set; }

        /// <summary>
        /// مدل دستگاه
        /// </summary>
        public string Model { get; set; }

        /// <summary>
        /// نام محل نصب
        /// </summary>
        public string Location { get; set; }

        /// <summary>
        /// شماره دستگاه
        /// </summary>
        public Int32 No { get; set; }

        /// <summary>
        /// کد ساعت زنی
        /// </summary>
        public string CommunicationCode { get; set; }

        /// <summary>
        /// کد مرخصی
        /// </summary>
        public Int32 VacationCode { get; set; }

        /// <summary>
        /// کد ماموریت
        /// </summary>
        public Int32 MissionCode { get; set; }

        /// <summary>
        /// آدرس آی پی دستگاه
        /// </summary>
        public string IP { get; set; }

        /// <summary>
        /// شماره سریال
        /// </summary>
        public string SerialNumber { get; set; }

        /// <summary>
        /// کد فعالسازی
        /// </summary>
        public string ActiveCode { get; set; }

        /// <summary>
        /// شماره یا شاخص واحد سازمانی
        /// </summary>
        public Int64 DepartmentID { get; set; }

    }
}
