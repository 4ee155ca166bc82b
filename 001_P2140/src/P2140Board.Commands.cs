namespace P2140
{
    using System;

    public partial class P2140Board
    {
        #region Packet Layout

        // Every exchange writes one command packet and reads one reply. Byte 0 of both is the
        // command code; the data that follows is little-endian, 16 bits a value unless noted.
        private const int PACKET_SIZE = 64;

        private const byte CMD_POLL = 0x10;         // reply: Batt_V, Batt_C, PriOut_V, PriOut_C, SecOut_V, SecOut_C, Temp (signed),
                                                    //        LEDS_lsb, LEDS_msb, State, FaultCode (bytes), Counter (32 bits), USBShutdownCommand (byte)
        private const byte CMD_GET_MODE = 0x11;     // reply: State (byte)
        private const byte CMD_GET_FW_VERSION = 0x12; // reply: major, minor (bytes)
        private const byte CMD_GET_BL_VERSION = 0x13; // reply: major, minor (bytes)
        private const byte CMD_GET_PARAMS = 0x20;   // reply: the parameter block
        private const byte CMD_SET_PARAMS = 0x21;   // send: the parameter block; reply: command code only
        private const byte CMD_RESET = 0x30;        // reply: command code only
        private const byte CMD_PRIMARY_ON = 0x40;   // rails, reply: command code only
        private const byte CMD_PRIMARY_OFF = 0x41;
        private const byte CMD_SECONDARY_ON = 0x42;
        private const byte CMD_SECONDARY_OFF = 0x43;
        private const byte CMD_P5V_ON = 0x44;
        private const byte CMD_P5V_OFF = 0x45;

        // Parameter block: SDDLY, DMT, DLYON, BULO, SDLO, LOBATT, ACPI_delay, ACPI_duration,
        // LowTemp (signed), then JUMPERS (byte). All raw board values.
        private const int PARAMS_LENGTH = 1 + 9 * 2 + 1;
        private const int POLL_LENGTH = 1 + 7 * 2 + 4 + 4 + 1;
        private const int ACK_LENGTH = 1;

        #endregion

        #region Packet Exchange

        /// <summary>
        /// Sends request (command code first) and reads a reply of replyLength bytes into reply;
        /// true only on a full reply.
        /// </summary>
        private unsafe bool Exchange(byte[] request, byte[] reply, int replyLength)
        {
            UInt32 received = (UInt32)replyLength;
            fixed (byte* send = request, receive = reply)
            {
                return SendReceivePacket(send, request.Length, receive, &received) == 1;
            }
        }

        private bool Command(byte command, byte[] reply, int replyLength)
        {
            byte[] request = new byte[PACKET_SIZE];
            request[0] = command;
            return Exchange(request, reply, replyLength);
        }

        private bool Acknowledged(byte command)
        {
            return Command(command, new byte[PACKET_SIZE], ACK_LENGTH);
        }

        private static int ReadRaw(byte[] data, int offset)
        {
            return data[offset] | (data[offset + 1] << 8);
        }

        private static void WriteRaw(byte[] data, int offset, int value)
        {
            data[offset] = (byte)value;
            data[offset + 1] = (byte)(value >> 8);
        }

        private static int ToRaw(double value, double cal)
        {
            return (int)Math.Round(value / cal);
        }

        private string Version(byte command)
        {
            byte[] reply = new byte[PACKET_SIZE];
            if (!Command(command, reply, 3)) return "";
            return reply[1] + "." + reply[2];
        }

        #endregion

        #region Public Functions

        public bool PollBoard()
        {
            byte[] r = new byte[PACKET_SIZE];
            if (!Command(CMD_POLL, r, POLL_LENGTH)) return false;

            cb.Batt_V = ReadRaw(r, 1) * BattCal_V;
            cb.Batt_C = ReadRaw(r, 3) * BattCal_C;
            cb.PriOut_V = ReadRaw(r, 5) * PriCal_V;
            cb.PriOut_C = ReadRaw(r, 7) * PriCal_C;
            cb.SecOut_V = ReadRaw(r, 9) * SecCal_V;
            cb.SecOut_C = ReadRaw(r, 11) * SecCal_C;
            cb.Temp = (short)ReadRaw(r, 13) * TempCal;
            cb.LEDS_lsb = r[15];
            cb.LEDS_msb = r[16];
            cb.State = r[17];
            cb.FaultCode = r[18];
            cb.Counter = BitConverter.ToInt32(r, 19);
            cb.USBShutdownCommand = r[23];
            return true;
        }

        /// <summary>
        /// Returns the board's state byte; when the board does not answer, the last one read.
        /// </summary>
        public byte GetMode()
        {
            byte[] reply = new byte[PACKET_SIZE];
            if (Command(CMD_GET_MODE, reply, 2)) Mode = reply[1];
            return Mode;
        }

        private string GetUSBFWVersion()
        {
            return Version(CMD_GET_FW_VERSION);
        }

        public string GetBLVersion()
        {
            return Version(CMD_GET_BL_VERSION);
        }

        public bool GetParams()
        {
            byte[] r = new byte[PACKET_SIZE];
            if (!Command(CMD_GET_PARAMS, r, PARAMS_LENGTH)) return false;

            param.pSDDLY = ReadRaw(r, 1);
            param.pDMT = ReadRaw(r, 3);
            param.pDLYON = ReadRaw(r, 5);
            param.pBULO = ReadRaw(r, 7);
            param.pSDLO = ReadRaw(r, 9);
            param.pLOBATT = ReadRaw(r, 11) * BattCal_V;
            param.pACPI_delay = ReadRaw(r, 13);
            param.pACPI_duration = ReadRaw(r, 15);
            param.pLowTemp = (short)ReadRaw(r, 17) * TempCal;
            param.pJUMPERS = r[19];
            return true;
        }

        public bool SetParams()
        {
            byte[] s = new byte[PACKET_SIZE];
            s[0] = CMD_SET_PARAMS;
            WriteRaw(s, 1, param.pSDDLY);
            WriteRaw(s, 3, param.pDMT);
            WriteRaw(s, 5, param.pDLYON);
            WriteRaw(s, 7, param.pBULO);
            WriteRaw(s, 9, param.pSDLO);
            WriteRaw(s, 11, ToRaw(param.pLOBATT, BattCal_V));
            WriteRaw(s, 13, ToRaw(param.pACPI_delay, 1));
            WriteRaw(s, 15, ToRaw(param.pACPI_duration, 1));
            WriteRaw(s, 17, ToRaw(param.pLowTemp, TempCal));
            s[19] = param.pJUMPERS;
            return Exchange(s, new byte[PACKET_SIZE], ACK_LENGTH);
        }

        public bool ResetBoard()
        {
            return Acknowledged(CMD_RESET);
        }

        public bool EnablePrimary()
        {
            return Acknowledged(CMD_PRIMARY_ON);
        }

        public bool DisablePrimary()
        {
            return Acknowledged(CMD_PRIMARY_OFF);
        }

        public bool EnableSecondary()
        {
            return Acknowledged(CMD_SECONDARY_ON);
        }

        public bool DisableSecondary()
        {
            return Acknowledged(CMD_SECONDARY_OFF);
        }

        public bool EnableP5V()
        {
            return Acknowledged(CMD_P5V_ON);
        }

        public bool DisableP5V()
        {
            return Acknowledged(CMD_P5V_OFF);
        }

        #endregion
    }
}
