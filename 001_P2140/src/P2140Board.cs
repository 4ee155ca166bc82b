/*
 * Talks to a P2140 board over USB through native calls into mpusbapi.dll, and holds the board's
 * parameter set, calibration factors and reading fields. Each exchange in SendReceivePacket opens
 * an output and an input pipe, writes one packet, reads the reply and closes both pipes, leaving
 * the outcome in Connected. FactoryResetParams loads the built-in defaults into the shared param
 * struct and then calls SetParams, returning its result.
 */
namespace P2140
{
    using System;
    using System.Runtime.InteropServices;

    public partial class P2140Board
    {
        #region Variables

        // Default Values
        private const int fSDDLY = 6;   // +2.346s =~ 6s
        private const int fDMT = 720;  // 30 hrs
        private const int fDLYON = 30;  // 31s
        private const int fBULO = 450;  // ~12.5V with battery cal
        private const int fSDLO = 450;  // ~12.5V with battery cal
        private const double fLOBATT = 11.8; // Volts
        private const int fJUMPERS = 0;   // 0x00 = master = 1 when shorted
        private const double fACPI_delay = 37; // Seconds before BATT_FAULT is raised when S0
        private const double fACPI_duration = 20; // Seconds of BATT_FAULT before built-in shutdown is initiated
        private const double fLowTemp = 0;

        private string vid_pid_norm = "vid_04d8&pid_000b";
        private string out_pipe = @"\MCHP_EP1";
        private string in_pipe = @"\MCHP_EP1";

        // Calibration constants
        private double BattCal_V = 32.1 / 1000;
        /// <summary>
        /// Each calibration value is a quotient written as counts over 1000, so BattCal_V works out
        /// to 0.0321.
        /// </summary>
        private double BattCal_C = 16.0 / 1000;
        private double PriCal_V = 32.1 / 1000;
        private double PriCal_C = 16.0 / 1000;
        private double SecCal_V = 13.4 / 1000;
        private double SecCal_C = 4.0 / 1000;
        private double TempCal = 0.403;

        // Mode 
        public Boolean Connected = false;
        /// <summary>
        /// Connected is written only by SendReceivePacket: it is false while a transfer runs and
        /// stays true only after a reply of the full requested length.
        /// </summary>
        public byte Mode = 0; // default
        #endregion

        #region MPUSBAPI

        [DllImport("mpusbapi.dll")]
        private static extern UInt32 _MPUSBGetDLLVersion();
        [DllImport("mpusbapi.dll")]
        private static extern UInt32 _MPUSBGetDeviceCount(string pVID_PID);

        [DllImport("mpusbapi.dll")]
        private static extern unsafe void* _MPUSBOpen(UInt32 instance, string pVID_PID, string pEP, UInt32 dwDir, UInt32 dwReserved);

        //UINT32 MPUSBAPI _MPUSBRead(HANDLE handle,PVOID pData,UINT32 dwLen,PUINT32 pLength,UINT32 dwMilliseconds);
        [DllImport("mpusbapi.dll")]
        private static extern unsafe UInt32 _MPUSBRead(void* handle, void* pData, UInt32 dwLen, UInt32* pLength, UInt32 dwMilliseconds);

        //UINT32 MPUSBAPI _MPUSBWrite(HANDLE handle,PVOID pData,UINT32 dwLen,PUINT32 pLength,UINT32 dwMilliseconds);
        [DllImport("mpusbapi.dll")]
        private static extern unsafe UInt32 _MPUSBWrite(void* handle, void* pData, Int32 dwLen, UInt32* pLength, UInt32 dwMilliseconds);

        //UINT32 MPUSBAPI _MPUSBReadInt( HANDLE handle, PUINT32 pLength,UINT32 dwLen, UINT32 dwMilliseconds);
        [DllImport("mpusbapi.dll")]
        private static extern unsafe UInt32 _MPUSBReadInt(void* handle, UInt32 dwLen, UInt32* pLength, UInt32 dwMilliseconds);

        [DllImport("mpusbapi.dll")]
        private static extern unsafe Boolean _MPUSBClose(void* handle);

        /// <summary>
        /// These raw handles are valid only between OpenPipes and ClosePipes within a single
        /// SendReceivePacket call.
        /// </summary>
        private unsafe void* myOutPipe;
        private unsafe void* myInPipe;

        /// <summary>
        /// Instance 0 selects the first device that matches vid_pid_norm. Direction 0 opens the
        /// pipe for writing and 1 for reading, and both use the same endpoint name.
        /// </summary>
        private unsafe void OpenPipes()
        {
            UInt32 instance_id = 0;

            myOutPipe = _MPUSBOpen(instance_id, vid_pid_norm, out_pipe, 0, 0);

            myInPipe = _MPUSBOpen(instance_id, vid_pid_norm, in_pipe, 1, 0);
        }
        private unsafe void ClosePipes()
        {
            _MPUSBClose(myOutPipe);
            _MPUSBClose(myInPipe);
        }
        /// <summary>
        /// ReceiveLength is in and out: the caller sets how many bytes it expects, and on return it
        /// holds how many arrived. The result is 1 for a full reply, 2 for a short one and 0 when
        /// the write or read call does not return 1. For example, expecting 64 and getting 64
        /// returns 1, while getting 10 returns 2.
        /// </summary>
        private unsafe UInt32 SendReceivePacket(byte* SendData, int SendLength, byte* ReceiveData, UInt32* ReceiveLength)
        {
            UInt32 sendTimeout = 500;  //500 mSec to send
            UInt32 receiveTimeout = 500; //500 mSec to receive
            UInt32 nBytesWritten;
            // The requested length is saved before the read overwrites *ReceiveLength, so the two
            // can be compared afterwards.
            UInt32 Length = (*ReceiveLength);

            Connected = false;
            OpenPipes();

            // Write the packet to the endpoint.

            if (_MPUSBWrite(myOutPipe, SendData, SendLength, &nBytesWritten, sendTimeout) == 1)
            {
                if (_MPUSBRead(myInPipe, ReceiveData, Length, ReceiveLength, receiveTimeout) == 1)
                {
                    // A count larger than requested matches neither branch and falls through to
                    // the failure return of 0.
                    if (*ReceiveLength == Length)
                    {
                        ClosePipes();
                        Connected = true;
                        return 1;
                    }
                    else if (*ReceiveLength < Length)
                    {
                        ClosePipes();
                        Connected = false;
                        return 2;
                    }
                }
            }
            // Both pipes are closed on every path, so no handle stays open between calls.
            ClosePipes();
            Connected = false;
            return 0;
        }
        #endregion
        #region Public Functions
        /// <summary>
        /// param is overwritten even when SetParams returns false, so the in-memory defaults can
        /// differ from what the board holds.
        /// </summary>
        public bool FactoryResetParams()
        {
            param.pSDDLY = fSDDLY;
            param.pDMT = fDMT;
            param.pDLYON = fDLYON;
            param.pBULO = fBULO;
            param.pSDLO = fSDLO;
            param.pLOBATT = fLOBATT;
            param.pJUMPERS = fJUMPERS;
            param.pACPI_delay = fACPI_delay;
            param.pACPI_duration = fACPI_duration;
            param.pLowTemp = fLowTemp;

            if (SetParams()) return true;
            return false;
        }

        public string GetFWVersion()
        {
            // This only delegates to GetUSBFWVersion and returns its string unchanged.
            return GetUSBFWVersion();
        }

        #endregion

        #region Structures

        //Parameters
        public paramP2140 param = new paramP2140();
        /// <summary>
        /// paramP2140 is a struct, so code that copies param into a local variable and edits the
        /// copy leaves the field unchanged.
        /// </summary>
        public struct paramP2140
        {
            public int pSDDLY;
            public int pDMT;
            public int pDLYON;
            public int pBULO;
            public int pSDLO;
            public Double pLOBATT;
            public byte pJUMPERS;
            public Double pACPI_delay;
            public Double pACPI_duration;
            public Double pLowTemp;
        }

        //Create object for access to the P2140 board
        public cbP2140 cb = new cbP2140();

        /// <summary>
        /// cbP2140 is also a value type, so copies of cb are snapshots. They do not update when the
        /// field changes.
        /// </summary>
        public struct cbP2140
        {
            public double Batt_V;
            public double Batt_C;
            public double PriOut_V;
            public double PriOut_C;
            public double SecOut_V;
            public double SecOut_C;
            public double Temp;
            public byte LEDS_lsb;
            public byte LEDS_msb;
            public byte State;
            public byte FaultCode;
            public Int32 Counter;
            public byte USBShutdownCommand;
        }

        #endregion

    }
}
