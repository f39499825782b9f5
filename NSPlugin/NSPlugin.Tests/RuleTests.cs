using System.IO;
using TCPModbus;
using Xunit;

namespace NSPlugin.Tests
{
    public class RuleTests
    {
        [Fact]
        public void ConfigFileAsPelteVikWritesIt()
        {
            string file = Path.GetTempFileName();
            File.WriteAllText(file,
                "<?xml version=\"1.0\" encoding=\"utf-8\"?><DEVICE_TABLE><SYSCONFIG><item key=\"date\" value=\"1/1/2024\" /><item key=\"logoption\" value=\"8\" /></SYSCONFIG>" +
                "<TCP_DEVICE><item key=\"DeviceName\" value=\"R1\" /><item key=\"DeviceID\" value=\"3\" /><item key=\"HostName\" value=\"127.0.0.1\" /><item key=\"TCPPort\" value=\"\" />" +
                "<LOOPS><item key=\"0\" value=\"TEMP\" /><item key=\"5\" value=\"PUMP1\" /></LOOPS></TCP_DEVICE></DEVICE_TABLE>");
            TCPModbusSrv.CreateLogDir();
            clsCfgRdr rdr = new clsCfgRdr(file);
            rdr.ReadCfgFile();
            File.Delete(file);

            Assert.Equal(clsQUAVOVEXEventLogger.LogType.INFO, TCPModbusSrv.Logger.FilterLevel);
            clsTCPController c = rdr.TCPControllers[3];
            Assert.Equal("R1", c.ControllerName);
            Assert.Equal(502, c.TCPPort); // an unprobed controller has no port in the file
            Assert.Equal(5, c.Loops["PUMP1"].LoopNum); // the key is the loop's number, not its position
            Assert.Equal(clsRegMap.LoopReg(5) + 14, c.Loops["PUMP1"].OPCItems["SP"].Register);
            Assert.True(c.Loops["PUMP1"].OPCItems["SP"].Writeable);
            Assert.False(c.Loops["PUMP1"].OPCItems["PV"].Writeable);
        }

        [Fact]
        public void RegistersDecode()
        {
            ushort[] regs = { 0x4216, 0x0000, 0xFFFF, 0x7048, 0x0000 };
            Assert.Equal(37.5f, clsRegMap.Decode(regs, 0, RegKind.Float, 2)); // high word first
            Assert.Equal(-1, clsRegMap.Decode(regs, 2, RegKind.Int, 1));      // signed
            Assert.Equal("pH", clsRegMap.Decode(regs, 3, RegKind.Text, 2));    // zero padded
            Assert.Equal(new ushort[] { 0x4216, 0x0000 }, clsRegMap.Encode(37.5, RegKind.Float, 2));
            Assert.Equal(new ushort[] { 0x4F55, 0x5400 }, clsRegMap.Encode("OUT", RegKind.Text, 2));
        }
    }
}
