// Example host for DTCalComm: does the host's part and no more.
//   DTCalCommExample PORT TYPE [SETPOINT]
// reads the reference instrument of type TYPE (an index into the reference device list) on PORT;
// with SETPOINT, also sets and reads back the setpoint of the same instrument as a generator.
using System;
using System.Globalization;

namespace DTCalCommExample
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.WriteLine("usage: DTCalCommExample PORT TYPE [SETPOINT]");
                return 2;
            }
            var comm = new DTCalComm.DTCalComm();
            string[] refNames = comm.GetRefDeviceNames();
            string[] genNames = comm.GetGenDeviceNames();
            Console.WriteLine("Reference devices: " + string.Join(", ", refNames));
            Console.WriteLine("Generator devices: " + string.Join(", ", genNames));

            comm.RefDevice.CommPortName = args[0];
            comm.RefDevice.TypeIndex = int.Parse(args[1]);
            comm.GetRefDevDataType();
            int code = comm.GetReference();
            Console.WriteLine("GetReference {0} on {1}: return code {2}", refNames.Length > comm.RefDevice.TypeIndex ? refNames[comm.RefDevice.TypeIndex] : "?", args[0], code);
            Console.WriteLine("RefDevice: CurrentVal {0}, CurrentValTemp {1}, DataType {2}, IsGenerator {3}",
                comm.RefDevice.CurrentVal, comm.RefDevice.CurrentValTemp, comm.RefDevice.DataType, comm.RefDevice.blnIsGenerator);

            if (args.Length > 2)
            {
                // GetRefDevDataType names the TS-2500's generator; the others are found by name.
                if (comm.RefDevice.TypeIndex != 6)
                {
                    comm.GenDevice.TypeIndex = Array.IndexOf(genNames, refNames[comm.RefDevice.TypeIndex]);
                    comm.GenDevice.CommPortName = args[0];
                }
                comm.GenDevice.Setpoint1 = float.Parse(args[2], CultureInfo.InvariantCulture);
                Console.WriteLine("SetSetpoint {0}: return code {1}", comm.GenDevice.Setpoint1, comm.SetSetpoint());
                Console.WriteLine("GetSetpoint: return code {0}", comm.GetSetpoint());
                Console.WriteLine("GenDevice: CurrentSetpoint1 {0}, CurrentSetpoint2 {1}, CurrentVal {2}",
                    comm.GenDevice.CurrentSetpoint1, comm.GenDevice.CurrentSetpoint2, comm.GenDevice.CurrentVal);
            }
            comm.CalCommPortClose();
            return 0;
        }
    }
}
