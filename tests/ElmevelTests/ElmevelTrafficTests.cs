/*
 * Checks how ElmevelTraffic derives its Persian date and its Gregorian moment, and how it prints
 * and copies itself. All tests share one moment, 2023-05-28 08:15, whose Persian date is
 * 1402/03/07. That lets both directions of the date conversion be checked against the same pair.
 */
using System;
using ElmevelCatalyser;
using ElmevelDeviceReader;
using QuariRen.Model;
using Xunit;

namespace ElmevelTests
{
    public class ElmevelTrafficTests
    {
        private static readonly DateTime Moment = new DateTime(2023, 5, 28, 8, 15, 0);

        [Fact]
        public void FromDeviceData_DateIsThePersianDateOfItsTime()
        {
            ElmevelDeviceData data = new ElmevelDeviceData { Code = 42, TrafficDateTime = Moment };
            // Device records keep the given device number and insert type, and start with the
            // Normal record status.
            ElmevelTraffic traffic = new ElmevelTraffic(data, ElmevelTraffic.TrafficTypes.HourlyVacation, ElmevelTraffic.InsertTypes.USBFash, 3, "admin");

            Assert.Equal("1402/03/07", traffic.Date);
            Assert.Equal(Moment, traffic.TrafficDateTime);
            Assert.Equal(3, traffic.DeviceNo);
            Assert.Equal(ElmevelTraffic.InsertTypes.USBFash, traffic.InsertType);
            Assert.Equal(ElmevelTraffic.RecordStatusTypes.Normal, traffic.RecordStatusType);
            // Without two digits, the same day prints as 1402/3/7.
            Assert.Equal("1402/3/7", ElmevelDateFunctions.GregorianToPersian(Moment, false));
        }

        [Fact]
        public void Manual_TimeIsTheMomentOfThePersianDateAndTime()
        {
            // Manual records get device number 0 and the Manual insert type.
            ElmevelTraffic traffic = new ElmevelTraffic(42, "1402/03/07", "08:15", ElmevelTraffic.TrafficTypes.Normal, "admin");

            Assert.Equal(Moment, traffic.TrafficDateTime);
            Assert.Equal(0, traffic.DeviceNo);
            Assert.Equal(ElmevelTraffic.InsertTypes.Manual, traffic.InsertType);
            // The code is padded to six digits, so 42 prints as 000042.
            Assert.Equal("000042 2023-05-28 08:15 Normal", traffic.ToString());
        }

        [Fact]
        public void ToString_MarksSoftwareAndAutoCorrectedTimes()
        {
            // Software entries put the time in brackets, and a seven-digit code is printed in
            // full.
            ElmevelTraffic traffic = new ElmevelTraffic { Code = 1234567, TrafficDateTime = Moment, InsertType = ElmevelTraffic.InsertTypes.Software };
            Assert.Equal("1234567 (2023-05-28 08:15) Normal", traffic.ToString());
            // AutoCorrection adds (A) after the time, and the traffic type still comes last.
            traffic.InsertType = ElmevelTraffic.InsertTypes.AutoCorrection;
            traffic.TrafficType = ElmevelTraffic.TrafficTypes.AllowedLate;
            Assert.Equal("1234567 2023-05-28 08:15(A) AllowedLate", traffic.ToString());
        }

        [Fact]
        public void Clone_IsAnotherObjectWithTheSameValues()
        {
            ElmevelTraffic traffic = new ElmevelTraffic(7, "1402/03/07", "08:15", ElmevelTraffic.TrafficTypes.HourlyMission, "admin") { ID = 9 };
            ElmevelTraffic copy = (ElmevelTraffic)traffic.Clone();

            Assert.NotSame(traffic, copy);
            // ID and Code compare as long values, hence 9L and 7L.
            Assert.Equal(new object[] { 9L, 7L, "1402/03/07", Moment, ElmevelTraffic.TrafficTypes.HourlyMission },
                new object[] { copy.ID, copy.Code, copy.Date, copy.TrafficDateTime, copy.TrafficType });
        }
    }
}
