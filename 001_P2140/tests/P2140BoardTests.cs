/*
 * Tests P2140Board against a board described by a key=value text file. Each test copies board.txt
 * from the output directory to a temp file and sets P2140_BOARD to that path. Some tests then edit
 * keys before building a board. The tests check the scaled readings from PollBoard, the parameter
 * round trip, and the effect of the rail and reset commands.
 */
namespace P2140.Tests
{
    using System;
    using System.IO;
    using Xunit;

    // Each test plays a fresh copy of the sample stand-in board (stubs/mpusbapi/board.txt).
    public class P2140BoardTests
    {
        /// <summary>
        /// Each test class instance gets a new temp path, and xUnit builds one instance per test,
        /// so tests do not share board edits.
        /// </summary>
        private readonly string boardFile = Path.GetTempFileName();

        public P2140BoardTests()
        {
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "board.txt"), boardFile, true);
            Environment.SetEnvironmentVariable("P2140_BOARD", boardFile);
        }

        /// <summary>
        /// Rewrites every line that starts with key= to the new value; a key not found in the file
        /// leaves it unchanged.
        /// </summary>
        private void SetBoard(string key, int value)
        {
            string[] lines = File.ReadAllLines(boardFile);
            for (int i = 0; i < lines.Length; i++)
                if (lines[i].StartsWith(key + "=")) lines[i] = key + "=" + value;
            File.WriteAllLines(boardFile, lines);
        }

        [Fact]
        public void PollBoardScalesRawReadingsByCalibration()
        {
            // 70000 needs more than 16 bits, which checks that Counter is read as a 32-bit value
            // at offset 19.
            SetBoard("counter", 70000);
            // A negative raw value checks the signed cast in PollBoard: (short)-10 x 0.403 =
            // -4.03.
            SetBoard("temp", -10);
            P2140Board board = new P2140Board();

            Assert.True(board.PollBoard());
            Assert.True(board.Connected);
            Assert.Equal(12.84, board.cb.Batt_V, 3);   // 400 x 0.0321
            Assert.Equal(2.0, board.cb.Batt_C, 3);     // 125 x 0.016
            Assert.Equal(12.005, board.cb.PriOut_V, 3); // 374 x 0.0321
            Assert.Equal(4.0, board.cb.PriOut_C, 3);
            Assert.Equal(4.998, board.cb.SecOut_V, 3);  // 373 x 0.0134
            Assert.Equal(2.0, board.cb.SecOut_C, 3);    // 500 x 0.004
            Assert.Equal(-4.03, board.cb.Temp, 3);      // -10 x 0.403
            Assert.Equal(65, board.cb.LEDS_lsb);
            Assert.Equal(7, board.cb.LEDS_msb);
            Assert.Equal(4, board.cb.State);
            Assert.Equal(70000, board.cb.Counter);
        }

        [Fact]
        public void ModeAndVersionsComeFromTheBoard()
        {
            P2140Board board = new P2140Board();

            Assert.Equal(4, board.GetMode());
            Assert.Equal(4, board.Mode);
            Assert.Equal("1.4", board.GetFWVersion());
            Assert.Equal("1.0", board.GetBLVersion());
        }

        [Fact]
        public void ParametersAreSavedReadBackAndResetToFactoryDefaults()
        {
            P2140Board board = new P2140Board();
            Assert.True(board.GetParams());
            Assert.Equal(11.8, board.param.pLOBATT, 1);

            board.param.pSDDLY = 24589;
            board.param.pDMT = 100;
            // 11.0 goes out as round(11.0 / 0.0321) = 343 and comes back as 343 x 0.0321 =
            // 11.0103, so the read-back is compared to one decimal only.
            board.param.pLOBATT = 11.0;
            board.param.pACPI_delay = 45;
            // -5 goes out as round(-5 / 0.403) = -12 (bytes 0xF4, 0xFF) and comes back as -12 x
            // 0.403 = -4.836, which equals -5 only at zero decimals.
            board.param.pLowTemp = -5;
            board.param.pJUMPERS = 4;
            Assert.True(board.SetParams());

            // A separate instance reads the values back, so they must come from the board rather
            // than from the first object's fields.
            P2140Board other = new P2140Board();
            Assert.True(other.GetParams());
            Assert.Equal(24589, other.param.pSDDLY);
            Assert.Equal(100, other.param.pDMT);
            Assert.Equal(11.0, other.param.pLOBATT, 1);
            Assert.Equal(45, other.param.pACPI_delay);
            Assert.Equal(-5, other.param.pLowTemp, 0);
            Assert.Equal(4, other.param.pJUMPERS);

            Assert.True(other.FactoryResetParams());
            // The first instance reads the defaults restored through the second one.
            Assert.True(board.GetParams());
            Assert.Equal(6, board.param.pSDDLY);
            Assert.Equal(720, board.param.pDMT);
            Assert.Equal(11.8, board.param.pLOBATT, 1);
            Assert.Equal(37, board.param.pACPI_delay);
            Assert.Equal(0, board.param.pLowTemp);
            Assert.Equal(0, board.param.pJUMPERS);
        }

        [Fact]
        public void RailSwitchedOffReadsZeroUntilSwitchedOn()
        {
            P2140Board board = new P2140Board();

            Assert.True(board.DisableSecondary());
            Assert.True(board.PollBoard());
            Assert.Equal(0, board.cb.SecOut_V);
            Assert.Equal(0, board.cb.SecOut_C);
            Assert.Equal(12.005, board.cb.PriOut_V, 3);

            Assert.True(board.EnableSecondary());
            Assert.True(board.PollBoard());
            Assert.Equal(4.998, board.cb.SecOut_V, 3);
        }

        [Fact]
        public void ResetPutsTheBoardIntoInitializing()
        {
            SetBoard("counter", 12);
            P2140Board board = new P2140Board();

            Assert.True(board.ResetBoard());
            Assert.True(board.PollBoard());
            Assert.Equal(10, board.cb.State);
            Assert.Equal(0, board.cb.Counter);
        }

        [Fact]
        public void UnpluggedBoardFailsEveryCall()
        {
            // With the board file gone, each call should report failure, and Version returns an
            // empty string instead of a version.
            File.Delete(boardFile);
            P2140Board board = new P2140Board();

            Assert.False(board.PollBoard());
            Assert.False(board.Connected);
            Assert.False(board.GetParams());
            Assert.False(board.EnablePrimary());
            Assert.Equal("", board.GetFWVersion());
        }
    }
}
