using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using ControllerStandIn;
using OPCDA.NET;
using TCPModbus;
using Xunit;

namespace NSPlugin.Tests
{
    /// <summary>
    /// The plug-in started as the OPC server host starts it (OpcServer.Connect → CrtImplementationDetails → NSPlugin),
    /// configured with two controller stand-ins; the second is stopped by a test.
    /// </summary>
    public class ServerFixture : IDisposable
    {
        public BioController Controller = new BioController();
        public BioController Controller2 = new BioController();
        public OpcServer Server = new OpcServer();
        public SyncIOGroup IO;

        public ServerFixture()
        {
            Controller.Start(0);
            Controller2.Start(0);

            // the plug-in reads TCPModbusOPC.xml beside the program that hosts it
            string dir = Path.GetDirectoryName(typeof(clsCfgRdr).Assembly.Location);
            File.WriteAllText(Path.Combine(dir, "TCPModbusOPC.xml"),
                "<DEVICE_TABLE><SYSCONFIG><item key=\"logoption\" value=\"2\"/></SYSCONFIG>" +
                Device("Bioreactor_1", 1, Controller.Port) + Device("Bioreactor_2", 2, Controller2.Port) + "</DEVICE_TABLE>");

            string[] servers;
            new OPC.OpcServerBrowser().GetServerList(out servers);
            Assert.Equal(0, Server.Connect(servers[0]));
            IO = new SyncIOGroup(Server);
        }

        static string Device(string name, int id, int port)
        {
            return "<TCP_DEVICE><item key=\"DeviceName\" value=\"" + name + "\"/><item key=\"DeviceID\" value=\"" + id + "\"/>" +
                "<item key=\"HostName\" value=\"127.0.0.1\"/><item key=\"TCPPort\" value=\"" + port + "\"/>" +
                "<LOOPS><item key=\"0\" value=\"TEMP\"/><item key=\"2\" value=\"DO\"/></LOOPS></TCP_DEVICE>";
        }

        public OPCItemState Read(string id)
        {
            OPCItemState v;
            Assert.Equal(0, IO.Read(OPCDA.OPCDATASOURCE.OPCDevice, id, out v));
            return v;
        }

        /// <summary>Reads an item until it has the quality (the plug-in polls once a second).</summary>
        public OPCItemState ReadGood(string id, OPCQuality q = OPCQuality.GOOD)
        {
            for (int i = 0; i < 100; i++)
            {
                OPCItemState v = Read(id);
                if (v.Quality == (short)q)
                    return v;
                Thread.Sleep(100);
            }
            throw new TimeoutException(id);
        }

        public void Dispose()
        {
            Server.Disconnect();
            Controller.Dispose();
            Controller2.Dispose();
        }
    }

    public class ServerTests : IClassFixture<ServerFixture>
    {
        ServerFixture F;

        public ServerTests(ServerFixture f)
        {
            F = f;
        }

        [Fact]
        public void PublishesControllerLoopsAndWritesReachTheController()
        {
            BrowseTree tree = new BrowseTree(F.Server);
            Assert.Equal(0, tree.CreateTree());
            TreeNode temp = tree.Root.Single(n => n.Text == "Bioreactor_1").Nodes["TEMP"];
            Assert.True(tree.isItem(temp.Nodes["PV"]));
            Assert.Equal("Bioreactor_1.TEMP.SP", tree.ItemName(temp.Nodes["SP"]));

            float pv1 = (float)F.ReadGood("Bioreactor_1.TEMP.PV").DataValue;
            Assert.Equal("degC", F.ReadGood("Bioreactor_1.TEMP.Units").DataValue);
            Thread.Sleep(2500);
            float pv2 = (float)F.ReadGood("Bioreactor_1.TEMP.PV").DataValue;
            Assert.True(pv1 < pv2 && pv2 < 37f, pv1 + " then " + pv2); // closing on SP 37 from 25

            Assert.Equal(0, F.IO.Write("Bioreactor_1.TEMP.SP", 40.5));
            Assert.Equal(40.5f, (float)F.Controller.Get(0, "SP"));
            Assert.Equal(0, F.IO.Write("Bioreactor_1.Lock", 1));
            Assert.Equal(1, F.Controller.Regs[clsRegMap.LockReg]);
            Assert.Equal(OPC.HRESULTS.OPC_E_BADRIGHTS, F.IO.Write("Bioreactor_1.TEMP.PV", 1.0));
        }

        [Fact]
        public void ControllerThatGoesDownGivesBadQualityAndRefusesWrites()
        {
            F.ReadGood("Bioreactor_2.DO.PV");
            F.Controller2.Dispose();
            F.ReadGood("Bioreactor_2.DO.PV", OPCQuality.BAD);
            Assert.True(OPC.HRESULTS.Failed(F.IO.Write("Bioreactor_2.DO.SP", 20.0)));
            Assert.Equal((short)OPCQuality.GOOD, F.Read("Bioreactor_1.DO.PV").Quality);
        }
    }
}
