/*
 * Reads and sets instruments over one shared SerialPort. GetReference reads a measured value into
 * RefDevice, GetSetpoint reads a setpoint into GenDevice, and SetSetpoint writes
 * GenDevice.Setpoint1 to the unit. Each public call picks a protocol routine by TypeIndex. That
 * routine reconfigures and reopens the port when its baud rate or open state does not match,
 * writes a short ASCII command ending in a carriage return, busy-waits for a reply and parses it
 * with Val or ParseCSV. Callers fill CommPortName and TypeIndex first and call GetRefDevDataType
 * after choosing a reference type. Port settings a routine does not assign, such as Handshake,
 * carry over from whichever routine ran before.
 */
using DTCalComm.My;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.IO.Ports;
using System.Linq;
using System.Runtime.CompilerServices;

namespace DTCalComm
{
    public class DTCalComm
    {
        /// <summary>
        /// State of the device being driven to a setpoint. SetSetpoint and GetSetpoint pick its
        /// protocol by TypeIndex, which runs 0 to 4 in the order of GetGenDeviceNames.
        /// </summary>
        public struct My_Types_Generator
        {
            /// <summary>
            /// Temperature last read by commLTR140's read branch; GetSetpoint resets it to -9999
            /// before it queries.
            /// </summary>
            public float CurrentVal;
            public string CommPortName;
            public int DataType;
            public int TypeIndex;
            /// <summary>
            /// Value that SetGenLTR140 and SetGenThunderScientific2500 format and send.
            /// </summary>
            public float Setpoint1;
            /// <summary>
            /// Filled by commLTR140(true) and by the second query of GetRefThunderScientific2500.
            /// </summary>
            public float CurrentSetpoint1;
            public float Setpoint2;
            /// <summary>
            /// Filled only by GetRefThunderScientific2500 from the fourth field of its setpoint
            /// reply.
            /// </summary>
            public float CurrentSetpoint2;
        }

        public My_Types_Generator GenDevice = new My_Types_Generator();

        /// <summary>
        /// State of the reference instrument. TypeIndex runs 0 to 9 in the order of
        /// GetRefDeviceNames and selects the branch in GetReference and GetRefDevDataType.
        /// </summary>
        public struct My_Types_Reference
        {
            /// <summary>
            /// Last reading in degrees Celsius after any F or K conversion; GetReference sets -9999
            /// before each query.
            /// </summary>
            public float CurrentVal;
            /// <summary>
            /// Sixth comma-separated field of the first reply in GetRefThunderScientific2500.
            /// </summary>
            public float CurrentValTemp;
            public string CommPortName;
            public System.DateTime TimeStamp;
            public int DataType;
            public int TypeIndex;
            /// <summary>
            /// Set by GetRefDevDataType; when true, commLTR140 copies its reading into
            /// RefDevice.CurrentVal.
            /// </summary>
            public bool blnIsGenerator;
        }

        public My_Types_Reference RefDevice = new My_Types_Reference();
        [AccessedThroughProperty("CalComm")]
        private System.IO.Ports.SerialPort _CalComm;

        /// <summary>
        /// The single port that every routine reconfigures. Only the setter is Synchronized, so it
        /// takes the instance lock for assignment alone; reads and the I/O methods take no lock.
        /// </summary>
        internal virtual System.IO.Ports.SerialPort CalComm
        {
            [System.Diagnostics.DebuggerNonUserCode]
            get
            {
                return _CalComm;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            [System.Diagnostics.DebuggerNonUserCode]
            set
            {
                _CalComm = value;
            }
        }

        public DTCalComm() : base()
        {
            // A new SerialPort starts with the library defaults (baud 9600), so the first
            // 2400-baud routine finds a mismatch and applies its own framing.
            CalComm = new System.IO.Ports.SerialPort();
            // Mono's ReadExisting waits for a byte when none has come; the timeout ends that wait.
            CalComm.ReadTimeout = 1;
        }

        /// <summary>
        /// Polls a reference at 2400 baud, 8N1. Returns 0 when a reply longer than 12 characters
        /// arrived and 1 when the port could not be opened, including when Open throws, because the
        /// catch keeps the 1 set here. Returns 2 when the port is open but the reply is too short.
        /// </summary>
        private int commHart1502()
        {
            int commHart1502 = default;
            try
            {
                commHart1502 = 1;
                // The non-short-circuit | evaluates both sides; a closed port or a different baud
                // rate leads to Close, new framing and Open.
                if (CalComm.BaudRate != 2400 | !CalComm.IsOpen)
                {
                    CalComm.Close();
                    CalComm.BaudRate = 2400;
                    CalComm.Parity = Parity.None;
                    CalComm.DataBits = 8;
                    CalComm.StopBits = StopBits.One;
                    CalComm.Open();
                }

                // Open can return without the port being open only in odd cases; Open failures
                // normally throw and land in the catch with 1.
                if (!CalComm.IsOpen)
                {
                    commHart1502 = 1;
                    return commHart1502;
                }

                commHart1502 = 2;
                CalComm.RtsEnable = true;
                double DetectedSecs;
                string RetStr;
                RetStr = "";
                // Drops stale bytes so that the length test below measures only the reply to this
                // command.
                CalComm.DiscardInBuffer();
                CalComm.Write("T" + (char)13);
                // DateAndTime.Timer counts seconds since midnight; the loop below compares against
                // this start time.
                DetectedSecs = Microsoft.VisualBasic.DateAndTime.Timer;


                // Polls every 0.05 s until more than 12 bytes are waiting or about 0.6 s have
                // passed, so it makes roughly a dozen checks at most. Math.Abs also ends the loop
                // if Timer wraps at midnight.
                do
                {
                    this.CommPauser(0.05);
                    if ((CalComm.BytesToRead > 12))
                    {
                        break;
                    }

                    if ((Math.Abs((DetectedSecs - Microsoft.VisualBasic.DateAndTime.Timer)) > 0.6))
                    {
                        break;
                    }
                }
                while (true);
                // ReadExisting returns whatever has arrived, which may still be a partial reply if
                // the loop ended on time.
                RetStr = CalComm.ReadExisting();
                if ((RetStr.Length > 12))
                {
                    // Skips the first two characters; Val reads the leading number and stops at
                    // the first character that is not numeric, returning 0 if there is none.
                    RefDevice.CurrentVal = (float)(Microsoft.VisualBasic.Conversion.Val(Strings.Trim(RetStr.Substring(2))));
                    commHart1502 = 0;
                    // Searches the whole reply. For a number 212 with an F anywhere in the text,
                    // (212 - 32) / 1.8 gives 100.
                    if (RetStr.Contains("F"))
                    {
                        RefDevice.CurrentVal = (float)((RefDevice.CurrentVal - 32f) / 1.8);
                    }

                    // For a number 300 with a K in the reply, 300 - 273.15 gives 26.85.
                    if (RetStr.Contains("K"))
                    {
                        RefDevice.CurrentVal = (float)(RefDevice.CurrentVal - 273.15);
                    }
                }
            }
            catch (Exception)
            {
            }

            return commHart1502;
        }

        /// <summary>
        /// Sends two queries on every call whatever blnGetSetpoint holds. Fields from the first
        /// reply go to RefDevice and fields from the second go to GenDevice's current setpoints. It
        /// switches the port itself when the name differs, because GetSetpoint can reach it as well
        /// as GetReference.
        /// </summary>
        private int GetRefThunderScientific2500(bool blnGetSetpoint)
        {
            string StrIn;
            int GetRefThunderScientific2500 = 1;
            try
            {
                // PortName cannot be changed while the port is open, hence the Close before the
                // assignment.
                if (Strings.StrComp(RefDevice.CommPortName, CalComm.PortName, Microsoft.VisualBasic.CompareMethod.Binary) != 0 | !CalComm.IsOpen | CalComm.BaudRate != 2400)
                {
                    if (CalComm.IsOpen)
                    {
                        CalComm.Close();
                    }

                    CalComm.PortName = RefDevice.CommPortName;
                    CalComm.BaudRate = 2400;
                    CalComm.Parity = Parity.None;
                    CalComm.DataBits = 8;
                    CalComm.StopBits = StopBits.One;
                    CalComm.RtsEnable = true;
                    CalComm.Open();
                }

                if (!CalComm.IsOpen)
                {
                    return GetRefThunderScientific2500;
                }

                // From here on, any exception leaves 2; reaching the end without one gives 0.
                GetRefThunderScientific2500 = 2;
                CalComm.DiscardInBuffer();
                CalComm.Write("?" + (char)13);
                // Uses a fixed 1.5 s wait instead of a polling loop, so each call takes at least 3
                // s for the two queries.
                this.CommPauser(1.5D);
                StrIn = CalComm.ReadExisting();
                if ((StrIn.Length > 1))
                {
                    // Reads the reply as comma-separated fields. Field 1 goes to CurrentVal and
                    // field 5 to CurrentValTemp, and seven fields are consumed. Missing fields
                    // come back as "", which Val turns into 0 without throwing.
                    ParseCSV(ref StrIn);
                    RefDevice.CurrentVal = (float)Microsoft.VisualBasic.Conversion.Val(ParseCSV(ref StrIn));
                    ParseCSV(ref StrIn);
                    ParseCSV(ref StrIn);
                    ParseCSV(ref StrIn);
                    RefDevice.CurrentValTemp = (float)Microsoft.VisualBasic.Conversion.Val(ParseCSV(ref StrIn));
                    ParseCSV(ref StrIn);
                }

                // Unlike the first query, this one does not discard the input buffer first.
                CalComm.Write("?SP" + (char)13);
                this.CommPauser(1.5D);
                StrIn = CalComm.ReadExisting();
                if (Strings.StrComp(StrIn, "", Microsoft.VisualBasic.CompareMethod.Binary) != 0)
                {
                    ParseCSV(ref StrIn);
                    // Fields 1 and 3 are converted with Conversions.ToSingle, which throws on ""
                    // or non-numeric text. A short reply therefore ends in the catch with return
                    // 2, and CurrentSetpoint2 may be left unchanged.
                    GenDevice.CurrentSetpoint1 = Conversions.ToSingle(ParseCSV(ref StrIn));
                    ParseCSV(ref StrIn);
                    GenDevice.CurrentSetpoint2 = Conversions.ToSingle(ParseCSV(ref StrIn));
                    ParseCSV(ref StrIn);
                }

                // Reached even if the first reply was empty, since only exceptions prevent success
                // here.
                GetRefThunderScientific2500 = 0;
            }
            catch (Exception)
            {
            }

            return GetRefThunderScientific2500;
        }

        /// <summary>
        /// Parse the input string and delimit at the CSV token, returning the first element and remove it from inputstring.
        /// </summary>
        /// <param name="InputString"></param>
        /// <returns></returns>
        private string ParseCSV(ref string InputString)
        {
            int p;
            string RetVal;
            // Worked example: " 1, 2 ,3" returns "1" and leaves "2 ,3". The next call returns "2"
            // and leaves "3", and the one after returns "3" and leaves "".
            p = InputString.IndexOf(",");
            if ((p < 0))
            {
                // With no comma, the whole remainder is returned untrimmed and the input is
                // emptied, so later calls return "".
                RetVal = InputString;
                InputString = "";
            }
            else
            {
                RetVal = Strings.Trim(InputString.Substring(0, p));
                InputString = Strings.Trim(InputString.Substring((p + 1)));
            }

            return RetVal;
        }

        /// <summary>
        /// Polls a reference at 9600 baud with two stop bits and no handshake. It expects more than
        /// 10 characters and parses the value from index 4 on. Return codes follow commHart1502: 0
        /// read, 1 port not opened, 2 no usable reply.
        /// </summary>
        private int commSmartProbe()
        {
            int commSmartProbe = 1;
            try
            {
                commSmartProbe = 1;
                if (CalComm.BaudRate != 9600 | !CalComm.IsOpen)
                {
                    CalComm.Close();
                    CalComm.BaudRate = 9600;
                    CalComm.Parity = Parity.None;
                    CalComm.DataBits = 8;
                    CalComm.StopBits = StopBits.Two;
                    CalComm.Handshake = Handshake.None;
                    CalComm.Open();
                }

                if (!CalComm.IsOpen)
                {
                    commSmartProbe = 1;
                    return commSmartProbe;
                }

                commSmartProbe = 2;
                CalComm.RtsEnable = true;
                CalComm.RtsEnable = true;
                CalComm.DtrEnable = true;
                string RetStr;
                RetStr = "";
                CalComm.DiscardInBuffer();
                CalComm.RtsEnable = true;
                CalComm.DtrEnable = true;
                // The reply is waited for until more than 8 bytes are buffered or 0.5 s pass, then
                // 0.05 s more are allowed before reading.
                CalComm.Write("#01VC" + (char)13);
                double DetectedSecs;
                DetectedSecs = Microsoft.VisualBasic.DateAndTime.Timer;


                do
                {
                    this.CommPauser(0.05D);
                    if ((CalComm.BytesToRead > 8))
                    {
                        break;
                    }

                    if ((Math.Abs((DetectedSecs - Microsoft.VisualBasic.DateAndTime.Timer)) > 0.5))
                    {
                        break;
                    }
                }
                while (true);
                this.CommPauser(0.05D);
                RetStr = CalComm.ReadExisting();
                if ((RetStr.Length > 10))
                {
                    // The first four characters are skipped, and Val takes the number that
                    // follows. No unit conversion is applied here.
                    RefDevice.CurrentVal = (float)(Microsoft.VisualBasic.Conversion.Val(RetStr.Substring(4)));
                    commSmartProbe = 0;
                }
            }
            catch (Exception)
            {
            }

            return commSmartProbe;
        }

        /// <summary>
        /// Reads reference indices 7 to 9 with a FETC? query using XOn/XOff handshake. Index 9 uses
        /// 2400 baud and the others 9600, so switching between them forces a reopen through the
        /// baud check.
        /// </summary>
        private int commSTS_Stik()
        {
            int BaudRate;
            int commSTS_Stik;
            commSTS_Stik = 1;
            try
            {
                commSTS_Stik = 1;
                BaudRate = 9600;
                if (RefDevice.TypeIndex == 9)
                {
                    BaudRate = 2400;
                }

                if (CalComm.BaudRate != BaudRate | !CalComm.IsOpen)
                {
                    CalComm.Close();
                    CalComm.BaudRate = BaudRate;
                    CalComm.Parity = Parity.None;
                    CalComm.DataBits = 8;
                    CalComm.StopBits = StopBits.One;
                    CalComm.Handshake = Handshake.XOnXOff;
                    CalComm.Open();
                }

                if (!CalComm.IsOpen)
                {
                    commSTS_Stik = 1;
                    return commSTS_Stik;
                }

                commSTS_Stik = 2;
                CalComm.RtsEnable = true;
                CalComm.DtrEnable = false;
                string RetStr;
                RetStr = "";
                CalComm.DiscardInBuffer();
                // The command ends with a line feed followed by a carriage return. The loop below
                // stops once more than 2 bytes arrive or after about 0.6 s.
                CalComm.Write("FETC?" + (char)10 + (char)13);
                double DetectedSecs;
                DetectedSecs = Microsoft.VisualBasic.DateAndTime.Timer;


                do
                {
                    this.CommPauser(0.05D);
                    if ((CalComm.BytesToRead > 2))
                    {
                        break;
                    }

                    if ((Math.Abs((DetectedSecs - Microsoft.VisualBasic.DateAndTime.Timer)) > 0.6))
                    {
                        break;
                    }
                }
                while (true);
                this.CommPauser(0.05D);
                RetStr = CalComm.ReadExisting();
                RetStr = Strings.Trim(RetStr);
                // A reply that is only the command text after trimming counts as an echo and is
                // treated as no reply, giving return 2.
                if (Strings.StrComp(RetStr, "FETC?", Microsoft.VisualBasic.CompareMethod.Binary) == 0)
                {
                    RetStr = "";
                }

                // Any trimmed reply of two or more characters is accepted; Val yields 0 when it
                // does not start with a number, yet the call still reports 0.
                if (RetStr.Length > 1)
                {
                    RefDevice.CurrentVal = (float)(Microsoft.VisualBasic.Conversion.Val(Strings.Trim(RetStr)));
                    commSTS_Stik = 0;
                }
            }
            catch (Exception)
            {
            }

            return commSTS_Stik;
        }

        /// <summary>
        /// commFluke8192, commHartBath and commHTR400 all use commLTR140's protocol unchanged.
        /// </summary>
        private int commFluke8192(bool blnGetSetpoint)
        {
            return commLTR140(blnGetSetpoint);
        }

        private int commHartBath(bool blnGetSetpoint)
        {
            return commLTR140(blnGetSetpoint);
        }

        private int commHTR400(bool blnGetSetpoint)
        {
            return commLTR140(blnGetSetpoint);
        }

        /// <summary>
        /// Handles the shared 2400-baud protocol. With blnGetSetpoint it sends S and stores the
        /// setpoint in GenDevice.CurrentSetpoint1. Otherwise it sends T and stores the temperature
        /// in GenDevice.CurrentVal, possibly copying it to RefDevice. Returns 0 only when the reply
        /// has the expected prefix, 1 when the port is not open and 2 otherwise.
        /// </summary>
        private int commLTR140(bool blnGetSetpoint)
        {
            int commLTR140 = default;
            try
            {
                commLTR140 = 1;
                if (CalComm.BaudRate != 2400 | !CalComm.IsOpen)
                {
                    CalComm.Close();
                    CalComm.BaudRate = 2400;
                    CalComm.Parity = Parity.None;
                    CalComm.DataBits = 8;
                    CalComm.StopBits = StopBits.One;
                    CalComm.Open();
                }

                // RTS is held low and DTR high for this protocol; both are set again after the
                // buffer discard, followed by a 0.1 s pause before the command.
                CalComm.RtsEnable = false;
                CalComm.DtrEnable = true;
                if (!CalComm.IsOpen)
                {
                    commLTR140 = 1;
                    return commLTR140;
                }

                commLTR140 = 2;
                double DetectedSecs;
                string RetStr;
                string TestStr;
                RetStr = "";
                TestStr = "";
                CalComm.DiscardInBuffer();
                CalComm.RtsEnable = false;
                CalComm.DtrEnable = true;
                this.CommPauser(0.1D);
                // The two branches differ in command, minimum length (more than 10 or more than 8
                // bytes) and expected prefix ("set:" or "t:"). Both wait up to 1.5 s.
                if (blnGetSetpoint)
                {
                    CalComm.Write("S" + (char)13);
                    DetectedSecs = Microsoft.VisualBasic.DateAndTime.Timer;
                    do
                    {
                        this.CommPauser(0.05D);
                        if ((CalComm.BytesToRead > 10))
                        {
                            break;
                        }

                        if ((Math.Abs((DetectedSecs - Microsoft.VisualBasic.DateAndTime.Timer)) > 1.5D))
                        {
                            break;
                        }
                    }
                    while (true);
                    this.CommPauser(0.1D);
                    RetStr = CalComm.ReadExisting();
                    if ((RetStr.Length > 10))
                    {
                        // A reply that does not start exactly with the prefix, for example one
                        // with leading noise, leaves the result at 2.
                        if (RetStr.StartsWith("set:"))
                        {
                            TestStr = RetStr.Substring(4);
                            TestStr = Strings.Trim(TestStr);
                            if (TestStr.Contains(" "))
                            {
                                // Only the first space-separated token is parsed. Text such as
                                // "25.00 C" after "set:" and trimming becomes "25.00", which Val
                                // reads as 25.
                                TestStr = TestStr.Split(new char[] { ' ' })[0];
                            }

                            GenDevice.CurrentSetpoint1 = (float)Microsoft.VisualBasic.Conversion.Val(TestStr);
                            commLTR140 = 0;
                        }
                    }
                }
                else
                {
                    CalComm.Write("T" + (char)13);
                    DetectedSecs = Microsoft.VisualBasic.DateAndTime.Timer;
                    do
                    {
                        this.CommPauser(0.05D);
                        if ((CalComm.BytesToRead > 8))
                        {
                            break;
                        }

                        if ((Math.Abs((DetectedSecs - Microsoft.VisualBasic.DateAndTime.Timer)) > 1.5D))
                        {
                            break;
                        }
                    }
                    while (true);
                    this.CommPauser(0.1D);
                    RetStr = CalComm.ReadExisting();

                    if ((RetStr.Length > 8))
                    {
                        if (RetStr.StartsWith("t:"))
                        {
                            // The same F and K conversions as in commHart1502 apply, searching the
                            // whole reply for the letter.
                            GenDevice.CurrentVal = (float)(Microsoft.VisualBasic.Conversion.Val(Strings.Trim(RetStr.Substring(2))));
                            if (RetStr.Contains("F"))
                            {
                                GenDevice.CurrentVal = (float)((GenDevice.CurrentVal - 32f) / 1.8);
                            }

                            if (RetStr.Contains("K"))
                            {
                                GenDevice.CurrentVal = (float)(GenDevice.CurrentVal - 273.15);
                            }

                            // Reference indices 2 to 5 reach this routine through GetReference.
                            // After GetRefDevDataType, blnIsGenerator is true for them, so the
                            // copy happens. Without that call the copy needs equal TypeIndex
                            // values, and otherwise RefDevice.CurrentVal keeps GetReference's
                            // -9999 although 0 is returned.
                            if (GenDevice.TypeIndex == RefDevice.TypeIndex | RefDevice.blnIsGenerator)
                            {
                                RefDevice.CurrentVal = GenDevice.CurrentVal;
                            }

                            commLTR140 = 0;
                        }
                    }
                }
            }
            catch (Exception)
            {
            }

            return commLTR140;
        }

        /// <summary>Close the comm port</summary>
        public void CalCommPortClose()
        {
            // The routines reopen the port on their next call because each one checks IsOpen.
            if (CalComm.IsOpen)
            {
                CalComm.Close();
            }
        }

        /// <summary>
        /// Sends GenDevice.Setpoint1 to the device chosen by GenDevice.TypeIndex (0 to 4). Returns
        /// the routine's code, -1 for an unknown index, or 2 for any exception that escapes, which
        /// includes every exception from SetGenThunderScientific2500 since it has no handler of its
        /// own.
        /// </summary>
        public int SetSetpoint()
        {
            int SetSetpoint = -1;
            try
            {
                // Only the port name is changed here; the SetGen routines set the framing and open
                // the port.
                if (Strings.StrComp(GenDevice.CommPortName, CalComm.PortName, Microsoft.VisualBasic.CompareMethod.Binary) != 0)
                {
                    if (CalComm.IsOpen)
                    {
                        CalComm.Close();
                    }

                    CalComm.PortName = GenDevice.CommPortName;
                }

                switch (GenDevice.TypeIndex)
                {
                    case 0:
                        {
                            SetSetpoint = SetGenLTR140();
                            break;
                        }

                    case 1:
                        {
                            SetSetpoint = SetGenHTR400();
                            break;
                        }

                    case 2:
                        {
                            SetSetpoint = SetGenFluke8192();
                            break;
                        }

                    case 3:
                        {
                            SetSetpoint = SetGenHartBath();
                            break;
                        }

                    case 4:
                        {
                            SetSetpoint = SetGenThunderScientific2500();
                            break;
                        }

                    default:
                        {
                            SetSetpoint = -1;
                            break;
                        }
                }
            }
            catch (Exception)
            {
                SetSetpoint = 2;
            }

            return SetSetpoint;
        }

        /// <summary>
        /// Writes the setpoint and returns 0 once the write succeeds, without reading any reply.
        /// </summary>
        private int SetGenThunderScientific2500()
        {
            string TStr;
            int SetGenThunderScientific2500 = 1;
            // The framing is applied only when the baud rate differs. A port already at 2400 keeps
            // its current parity, stop bits and handshake and is only opened if closed.
            if (CalComm.BaudRate != 2400)
            {
                CalComm.Close();
                CalComm.BaudRate = 2400;
                CalComm.Parity = Parity.None;
                CalComm.DataBits = 8;
                CalComm.StopBits = StopBits.One;
                CalComm.RtsEnable = true;
                CalComm.Open();
            }
            else if (!CalComm.IsOpen)
            {
                CalComm.Open();
            }

            CalComm.DiscardInBuffer();
            // Rounds to one decimal. 25.34 becomes "25.3", and under a culture with a decimal
            // comma "25,3" is rewritten to "25.3" so that the device always sees a point.
            TStr = Strings.Format(GenDevice.Setpoint1, "##0.0");
            if (TStr.Contains(","))
            {
                TStr = TStr.Replace(",", ".");
            }

            // Sent as R2= plus the value plus a carriage return. After 1.5 s whatever came back is
            // discarded.
            CalComm.Write("R2=" + Strings.Trim(TStr) + (char)13);
            this.CommPauser(1.5D);
            CalComm.DiscardInBuffer();
            SetGenThunderScientific2500 = 0;
            return SetGenThunderScientific2500;
        }

        private int SetGenFluke8192()
        {
            return SetGenLTR140();
        }

        private int SetGenHartBath()
        {
            return SetGenLTR140();
        }

        private int SetGenHTR400()
        {
            return SetGenLTR140();
        }

        /// <summary>
        /// Writes the setpoint with the S= command. It returns 1 if Open throws, 2 if the port is
        /// still not open or the writes fail, and 0 after both writes.
        /// </summary>
        private int SetGenLTR140()
        {
            int SetGenLTR140 = default;
            try
            {
                SetGenLTR140 = 1;
                if (CalComm.BaudRate != 2400 | !CalComm.IsOpen)
                {
                    CalComm.Close();
                    CalComm.BaudRate = 2400;
                    CalComm.Parity = Parity.None;
                    CalComm.DataBits = 8;
                    CalComm.StopBits = StopBits.One;
                    CalComm.RtsEnable = true;
                    CalComm.Open();
                }

                if (!CalComm.IsOpen)
                {
                    SetGenLTR140 = 2;
                    return SetGenLTR140;
                }

                SetGenLTR140 = 2;
                CalComm.DiscardInBuffer();
                CalComm.RtsEnable = false; // clear command mode pin
                CalComm.DtrEnable = true;
                this.CommPauser(0.1D);
                string TStr;
                // Formats to two decimals, for example 21.5 becomes "21.50", with a comma
                // separator replaced as in SetGenThunderScientific2500.
                TStr = Strings.Format(GenDevice.Setpoint1, "##0.00");
                if (TStr.Contains(","))
                {
                    TStr = TStr.Replace(",", ".");
                }

                // The same command is written twice, each time followed by a 0.2 s pause.
                CalComm.Write("S=" + TStr + (char)13);
                this.CommPauser(0.2D);

                CalComm.Write("S=" + TStr + (char)13);
                this.CommPauser(0.2D);
                SetGenLTR140 = 0;
            }
            catch (Exception)
            {
            }

            return SetGenLTR140;
        }

        /// <summary>
        /// Reads the setpoint of the device chosen by GenDevice.TypeIndex into
        /// GenDevice.CurrentSetpoint1 (and CurrentSetpoint2 for index 4). Returns 1 if the port
        /// stays closed, -1 for an unknown index and 2 for an exception here, including a failed
        /// Open, which is not caught further down.
        /// </summary>
        public int GetSetpoint()
        {
            int GetSetpoint = -1;
            try
            {
                // The setpoint routines write CurrentSetpoint1, not CurrentVal, so CurrentVal
                // remains -9999 after this call.
                GenDevice.CurrentVal = -9999f;
                if (Strings.StrComp(GenDevice.CommPortName, CalComm.PortName, Microsoft.VisualBasic.CompareMethod.Binary) != 0)
                {
                    if (CalComm.IsOpen)
                    {
                        CalComm.Close();
                    }

                    CalComm.PortName = GenDevice.CommPortName;
                    // On a port change the framing is set to 2400 baud 8N1 with RTS on. Otherwise
                    // an already named but closed port is reopened with whatever settings it had.
                    CalComm.BaudRate = 2400;
                    CalComm.Parity = Parity.None;
                    CalComm.DataBits = 8;
                    CalComm.StopBits = StopBits.One;
                    CalComm.RtsEnable = true;
                    CalComm.Open();
                }
                else if (!CalComm.IsOpen)
                {
                    CalComm.Open();
                }

                if (!CalComm.IsOpen)
                {
                    GetSetpoint = 1;
                    return GetSetpoint;
                }

                GetSetpoint = 2;
                switch (GenDevice.TypeIndex)
                {
                    case 0:
                        {
                            GetSetpoint = commLTR140(true);
                            break;
                        }

                    case 1:
                        {
                            GetSetpoint = commHTR400(true);
                            break;
                        }

                    case 2:
                        {
                            GetSetpoint = commFluke8192(true);
                            break;
                        }

                    case 3:
                        {
                            GetSetpoint = commHartBath(true);
                            break;
                        }

                    case 4:
                        {
                            GetSetpoint = GetRefThunderScientific2500(true);
                            break;
                        }

                    default:
                        {
                            GetSetpoint = -1;
                            break;
                        }
                }
            }
            catch (Exception)
            {
                GetSetpoint = 2;
            }

            return GetSetpoint;
        }

        /// <summary>
        /// Busy-waits by spinning on DateAndTime.Timer, keeping the calling thread occupied for the
        /// whole pause. Timer wraps to 0 at midnight, which makes the difference about 86400 s and
        /// ends a pause at once.
        /// </summary>
        private void CommPauser(double RestSeconds)
        {
            double Start1;
            Start1 = Microsoft.VisualBasic.DateAndTime.Timer;
            do
            {
            }
            while ((Math.Abs((Microsoft.VisualBasic.DateAndTime.Timer - Start1)) < RestSeconds));
        }

        /// <summary>
        /// Array positions match the GenDevice.TypeIndex cases in SetSetpoint and GetSetpoint.
        /// </summary>
        public string[] GetGenDeviceNames()
        {
            var TStr = new string[5];
            TStr[0] = "LTR-140";
            TStr[1] = "HTR-400";
            TStr[2] = "Fluke 8192";
            TStr[3] = "Hart Bath";
            TStr[4] = "TS-2500 RH";
            return TStr;
        }

        /// <summary>
        /// Array positions 0 to 9 match the RefDevice.TypeIndex cases in GetReference and
        /// GetRefDevDataType.
        /// </summary>
        public string[] GetRefDeviceNames()
        {
            var TStr = new string[10];
            TStr[0] = "Hart 1500 Series";
            TStr[1] = "IRTD-400";
            TStr[2] = "LTR-140";
            TStr[3] = "HTR-400";
            TStr[4] = "Fluke 8192";
            TStr[5] = "Hart Bath";
            TStr[6] = "TS-2500";
            TStr[7] = "Mesa 801 Reference";
            TStr[8] = "Temp. IEEE 488.2 @ 9600";
            TStr[9] = "Temp. IEEE 488.2 @ 2400";
            return TStr;
        }

        /// <summary>
        /// Reads the reference selected by RefDevice.TypeIndex into RefDevice.CurrentVal, which is
        /// first set to -9999 so a failed read is visible. Returns the routine's code, -1 for
        /// unknown indices, or 2 if an exception escapes.
        /// </summary>
        public int GetReference()
        {
            int GetReference = -1;
            try
            {
                RefDevice.CurrentVal = -9999f;
                // StrComp treats null as an empty string. A null or empty CommPortName therefore
                // differs from the current name, and assigning it to PortName throws, which ends
                // in the catch with 2.
                if (Strings.StrComp(RefDevice.CommPortName, CalComm.PortName, Microsoft.VisualBasic.CompareMethod.Binary) != 0)
                {
                    if (CalComm.IsOpen)
                    {
                        CalComm.Close();
                    }

                    CalComm.PortName = RefDevice.CommPortName;
                }

                switch (RefDevice.TypeIndex)
                {
                    case 0:
                        {
                            GetReference = commHart1502();
                            break;
                        }

                    case 1:
                        {
                            GetReference = commSmartProbe();
                            break;
                        }

                    case 2:
                        {
                            GetReference = commLTR140(false);
                            break;
                        }

                    case 3:
                        {
                            GetReference = commHTR400(false);
                            break;
                        }

                    case 4:
                        {
                            GetReference = commFluke8192(false);
                            break;
                        }

                    case 5:
                        {
                            GetReference = commHartBath(false);
                            break;
                        }

                    case 6:
                        {
                            GetReference = GetRefThunderScientific2500(false);
                            break;
                        }

                    // Indices 7 to 9 share commSTS_Stik, which chooses its baud rate by checking
                    // for index 9.
                    case 7:
                    case 8:
                    case 9:
                        {
                            GetReference = commSTS_Stik();
                            break;
                        }

                    // Index 10 has no entry in GetRefDeviceNames; it does no I/O and reports
                    // success with a value of 0.
                    case 10:
                        {
                            GetReference = 0;
                            RefDevice.CurrentVal = 0.0f;
                            break;
                        }

                    // Index 11 leaves the result at -1 and CurrentVal at -9999.
                    case 11:
                        {
                            break;
                        }

                    default:
                        {
                            GetReference = -1;
                            break;
                        }
                }
            }
            catch (Exception)
            {
                GetReference = 2;
            }

            return GetReference;
        }

        /// <summary>
        /// Derives DataType and blnIsGenerator from RefDevice.TypeIndex and should run after
        /// TypeIndex, and for index 6 CommPortName, are set. DataType is 1 for indices 0 to 5 and 7
        /// to 9, 2 for index 6 and -1 otherwise. blnIsGenerator is true only for indices 2 to 6.
        /// </summary>
        public void GetRefDevDataType()
        {
            switch (RefDevice.TypeIndex)
            {
                case 0:
                    {
                        RefDevice.DataType = 1;
                        RefDevice.blnIsGenerator = false;
                        break;
                    }

                case 1:
                    {
                        RefDevice.DataType = 1;
                        RefDevice.blnIsGenerator = false;
                        break;
                    }

                case 2:
                    {
                        RefDevice.DataType = 1;
                        RefDevice.blnIsGenerator = true;
                        break;
                    }

                case 3:
                    {
                        RefDevice.DataType = 1;
                        RefDevice.blnIsGenerator = true;
                        break;
                    }

                case 4:
                    {
                        RefDevice.DataType = 1;
                        RefDevice.blnIsGenerator = true;
                        break;
                    }

                case 5:
                    {
                        RefDevice.DataType = 1;
                        RefDevice.blnIsGenerator = true;
                        break;
                    }

                // Index 6 also points GenDevice at setpoint index 4 on the same port, so
                // GetSetpoint and SetSetpoint talk to the same unit as the reference.
                case 6:
                    {
                        RefDevice.DataType = 2;
                        GenDevice.TypeIndex = 4;
                        RefDevice.blnIsGenerator = true;
                        GenDevice.CommPortName = RefDevice.CommPortName;
                        break;
                    }

                case 7:
                case 8:
                case 9:
                    {
                        RefDevice.DataType = 1;
                        RefDevice.blnIsGenerator = false;
                        break;
                    }

                // Unknown indices, including 10 and 11 handled by GetReference, get DataType -1.
                default:
                    {
                        RefDevice.DataType = -1;
                        RefDevice.blnIsGenerator = false;
                        break;
                    }
            }
        }
    }
}
