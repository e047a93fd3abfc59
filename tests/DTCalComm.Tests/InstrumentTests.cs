using Xunit;

namespace DTCalComm.Tests
{
    public class InstrumentTests
    {
        private static DTCalComm Reference(Instrument instrument, int typeIndex)
        {
            var comm = new DTCalComm();
            comm.RefDevice.CommPortName = instrument.Port;
            comm.RefDevice.TypeIndex = typeIndex;
            comm.GetRefDevDataType();
            return comm;
        }

        [Theory]
        [InlineData(0, "--type hart1500 --value 25.5", 25.5)]
        [InlineData(1, "--type irtd400 --value 30.25", 30.25)]
        [InlineData(8, "--type ieee488 --value 18.125", 18.125)]
        [InlineData(9, "--type ieee488 --value -5.5", -5.5)]
        public void ReadsTemperatureReference(int typeIndex, string settings, float expected)
        {
            using (var instrument = new Instrument(settings))
            {
                var comm = Reference(instrument, typeIndex);
                comm.GetRefDeviceNames();   // listing the devices keeps the port chosen
                Assert.Equal(0, comm.GetReference());
                Assert.Equal(expected, comm.RefDevice.CurrentVal, 3);
            }
        }

        [Theory]
        [InlineData(2, "C", 21.5)]
        [InlineData(3, "F", 70.7)]
        [InlineData(4, "K", 294.65)]
        [InlineData(5, "C", 21.5)]
        public void ReadsLtr140FamilyInCelsius(int typeIndex, string unit, double value)
        {
            using (var instrument = new Instrument($"--type ltr140 --unit {unit} --value {value}"))
            {
                var comm = Reference(instrument, typeIndex);
                Assert.Equal(0, comm.GetReference());
                Assert.Equal(21.5f, comm.RefDevice.CurrentVal, 2);
            }
        }

        [Fact]
        public void ReadsTs2500HumidityAndTemperature()
        {
            using (var instrument = new Instrument("--type ts2500 --value 23.4 --rh 45.5"))
            {
                var comm = Reference(instrument, 6);
                Assert.Equal(0, comm.GetReference());
                Assert.Equal(45.5f, comm.RefDevice.CurrentVal, 3);
                Assert.Equal(23.4f, comm.RefDevice.CurrentValTemp, 3);
            }
        }

        [Theory]
        [InlineData(0)]
        [InlineData(3)]
        public void SetsAndReadsLtr140FamilySetpoint(int genType)
        {
            using (var instrument = new Instrument("--type ltr140 --value 20"))
            {
                var comm = new DTCalComm();
                comm.GenDevice.CommPortName = instrument.Port;
                comm.GenDevice.TypeIndex = genType;
                comm.GenDevice.Setpoint1 = 37.25f;
                Assert.Equal(0, comm.SetSetpoint());
                Assert.Equal(0, comm.GetSetpoint());
                Assert.Equal(37.25f, comm.GenDevice.CurrentSetpoint1, 3);
            }
        }

        [Fact]
        public void SetsAndReadsTs2500HumiditySetpoint()
        {
            using (var instrument = new Instrument("--type ts2500 --value 23 --rh 40"))
            {
                var comm = Reference(instrument, 6);
                comm.GenDevice.Setpoint1 = 65.5f;
                Assert.Equal(0, comm.SetSetpoint());
                Assert.Equal(0, comm.GetSetpoint());
                Assert.Equal(65.5f, comm.GenDevice.CurrentSetpoint1, 3);
                Assert.Equal(23f, comm.GenDevice.CurrentSetpoint2, 3);
                Assert.Equal(65.5f, comm.RefDevice.CurrentVal, 3);
            }
        }

        [Fact]
        public void PortCloseReleasesThePort()
        {
            using (var instrument = new Instrument("--type hart1500", untilClosed: true))
            {
                var comm = Reference(instrument, 0);
                comm.GetReference();   // opens the port
                Assert.False(instrument.Socat.WaitForExit(1000));
                comm.CalCommPortClose();
                Assert.True(instrument.Socat.WaitForExit(5000));
            }
        }

        [Fact]
        public void ErrorPaths()
        {
            var missing = new DTCalComm();
            missing.RefDevice.CommPortName = "/dev/no-such-port";
            missing.RefDevice.TypeIndex = 0;
            Assert.Equal(1, missing.GetReference());

            using (var instrument = new Instrument("--type irtd400"))
            {
                var comm = Reference(instrument, 0);
                Assert.Equal(2, comm.GetReference());
                Assert.Equal(-9999f, comm.RefDevice.CurrentVal);

                comm.RefDevice.TypeIndex = 12;
                Assert.Equal(-1, comm.GetReference());
                comm.GenDevice.CommPortName = instrument.Port;
                comm.GenDevice.TypeIndex = 7;
                Assert.Equal(-1, comm.SetSetpoint());
            }
        }
    }
}
