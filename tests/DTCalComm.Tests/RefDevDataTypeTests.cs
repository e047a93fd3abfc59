using Xunit;

namespace DTCalComm.Tests
{
    public class RefDevDataTypeTests
    {
        [Theory]
        [InlineData(0, 1, false)]
        [InlineData(1, 1, false)]
        [InlineData(2, 1, true)]
        [InlineData(5, 1, true)]
        [InlineData(7, 1, false)]
        [InlineData(9, 1, false)]
        [InlineData(10, -1, false)]
        public void ClassifiesReferenceType(int typeIndex, int dataType, bool isGenerator)
        {
            var comm = new DTCalComm();
            comm.RefDevice.TypeIndex = typeIndex;
            comm.GetRefDevDataType();
            Assert.Equal(dataType, comm.RefDevice.DataType);
            Assert.Equal(isGenerator, comm.RefDevice.blnIsGenerator);
        }

        [Fact]
        public void Ts2500IsHumidityGeneratorOnTheSamePort()
        {
            var comm = new DTCalComm();
            comm.RefDevice.TypeIndex = 6;
            comm.RefDevice.CommPortName = "/dev/ttyS3";
            comm.GetRefDevDataType();
            Assert.Equal(2, comm.RefDevice.DataType);
            Assert.True(comm.RefDevice.blnIsGenerator);
            Assert.Equal(4, comm.GenDevice.TypeIndex);
            Assert.Equal("/dev/ttyS3", comm.GenDevice.CommPortName);
        }
    }
}
