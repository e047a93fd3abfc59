using System;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace DTCalComm.Tests
{
    /// <summary>The instrument stand-in on one end of a pty pair made by socat; Port is the other end.
    /// With untilClosed, socat starts the stand-in when the port opens and ends when it closes.</summary>
    public sealed class Instrument : IDisposable
    {
        public readonly string Port;
        public readonly Process Socat;

        public Instrument(string settings, bool untilClosed = false)
        {
            Port = Path.Combine(Path.GetTempPath(), "dtcalcomm-" + Guid.NewGuid().ToString("N").Substring(0, 8));
            string sim = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "InstrumentSim.exe");
            Socat = Process.Start(new ProcessStartInfo("socat", $"PTY,link={Port},raw,echo=0{(untilClosed ? ",wait-slave" : "")} \"EXEC:mono {sim} {settings}\"") { UseShellExecute = false });
            for (int i = 0; i < 50 && !File.Exists(Port); i++) Thread.Sleep(100);
            if (!untilClosed) Thread.Sleep(1000);   // the stand-in's start
        }

        public void Dispose()
        {
            if (!Socat.HasExited) Socat.Kill();
        }
    }
}
