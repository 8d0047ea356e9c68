/*
 * Holds one clock-in/out record, built either from a reading taken off a device or from a Persian
 * date and time typed in by hand. Each constructor stores both the Persian Date string and the
 * Gregorian TrafficDateTime, deriving one from the other through ElmevelDateFunctions, and starts
 * the record in the Normal status. The nested enums classify the interval kind, how the record was
 * inserted and its edit status, with Persian display labels in their Description attributes.
 */
using System;
using ElmevelCatalyser;
using System.ComponentModel;
using ElmevelDeviceReader;

namespace QuariRen.Model
{
    public class ElmevelTraffic
    {
        #region Enums


        /// <summary>
        /// انواع بازه سری های زمانی یک کاربر
        /// </summary>
        public enum TrafficTypes
        {
            [Description("عادی")]
            Normal,
            [Description("ماموریت ساعتی")]
            HourlyMission,
            [Description("مرخصی ساعتی")]
            HourlyVacation,
            [Description("تاخیر مجاز")]
            AllowedLate
        }

        /// <summary>
        /// نحوه درج سری زمانی
        /// </summary>
        public enum InsertTypes
        {
            [Description("دستی")]
            Manual,
            [Description("نرم افزاری")]
            Software,
            [Description("یو-اس-بی")]
            USBFash,
            [Description("خودکار")]
            Network,
            AutoCorrection
        }


        /// <summary>
        /// وضعیت رکورد 
        /// </summary>
        public enum RecordStatusTypes
        {
            [Description("عادی")]
            Normal,
            [Description("ویرایش شده")]
            Edited,
            [Description("حذف شده")]
            Deleted
        }


        #endregion


        #region Properties
        /// <summary>
        /// شماره ردیف دیتابیسی سری زمانی
        /// </summary>
        public Int64 ID { get; set; }


        /// <summary>
        /// کد سری زمانی
        /// </summary>
        public Int64 Code { get; set; }

        /// <summary>
        /// شماره دستگاه
        /// </summary>
        public Int32 DeviceNo { get; set; }

        /// <summary>
        /// تاریخ تردد
        /// </summary>
        public string Date { get; set; }


        /// <summary>
        /// تاریخ و ساعت سند
        /// </summary>
        public DateTime DeviceDateTime { get; set; }


        /// <summary>
        /// تاریخ و زمان تردد (روز و ساعت و دقیقه)
        /// </summary>
        public DateTime TrafficDateTime { get; set; }


        /// <summary>
        /// نوع سری زمانی
        /// </summary>
        public TrafficTypes TrafficType { get; set; }

        /// <summary>
        /// نحوه درج سری زمانی
        /// </summary>
        public InsertTypes InsertType { get; set; }

        /// <summary>
        /// وضعیت رکورد سری زمانی
        /// </summary>
        public RecordStatusTypes RecordStatusType { get; set; }
        #endregion


        #region CTOR
        public ElmevelTraffic() { }

        /// <summary>
        /// Device path: Code and TrafficDateTime are copied from the reading, and the Persian Date
        /// is computed from that same DateTime so the two always describe one moment. DeviceNo
        /// comes from the argument rather than from the reading.
        /// </summary>
        public ElmevelTraffic(ElmevelDeviceData inDeviceData, TrafficTypes inTrafficType, InsertTypes inInsertType,
            int inDeviceNo, string inDateUser)
        {
            this.Code = inDeviceData.Code;
            this.Date = ElmevelDateFunctions.GregorianToPersian(inDeviceData.TrafficDateTime, true);
            this.TrafficDateTime = inDeviceData.TrafficDateTime;
            this.TrafficType = inTrafficType;
            this.DeviceNo = inDeviceNo;
            this.RecordStatusType = RecordStatusTypes.Normal;
            this.InsertType = inInsertType;
        }


        /// <summary>
        /// Manual path: InsertType is always Manual and DeviceNo is 0, so the record is tied to no
        /// device.
        /// </summary>
        public ElmevelTraffic(int inCode, string inPersianDate, string inTime,
            TrafficTypes inTrafficType, string inDateUser)
        {
            Code = inCode;
            Date = inPersianDate;
            // The Gregorian moment is built from the two strings, so their format must suit
            // PersianToGregorian.
            this.TrafficDateTime = ElmevelDateFunctions.PersianToGregorian(inPersianDate, inTime);
            this.TrafficType = inTrafficType;
            DeviceNo = 0;
            RecordStatusType = RecordStatusTypes.Normal;
            this.InsertType = InsertTypes.Manual;
        }
        #endregion


        #region Methods
        /// <summary>
        /// Example: Code 42, inserted by Software, type Normal gives "000042 (yyyy-MM-dd HH:mm)
        /// Normal"; an AutoCorrection record gets "(A)" after the time instead, and other insert
        /// types show the bare time.
        /// </summary>
        public override string ToString()
        {
            string s = TrafficDateTime.ToString("yyyy-MM-dd HH:mm");
            if (InsertType == InsertTypes.Software)
                s = "(" + s + ")";
            else if (InsertType == InsertTypes.AutoCorrection)
                s = s + "(A)";

            // D6 pads Code to at least six digits, and TrafficType prints its enum name, not its
            // Description label.
            return string.Format("{0:D6} {1} {2}", Code, s, TrafficType);
        }

        public object Clone()
        {
            // Every other member is a value type (Int64, Int32, DateTime or an enum), so the
            // shallow copy shares no mutable state with the original.
            ElmevelTraffic retValue = (ElmevelTraffic)this.MemberwiseClone();
            retValue.Date = this.Date == null ? null : (string)this.Date.Clone();
            return retValue;
        }
        #endregion
    }
}
