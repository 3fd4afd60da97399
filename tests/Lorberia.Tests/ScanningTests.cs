/*
 * Tests the scanner class over a serial line made by socat from two linked pseudo-terminals. COM3:
 * in the working folder is the one the library opens. scanport is given to it through
 * COREDLL_SCAN_PORT, along with the barcode to send. The constructor starts socat before each test
 * and waits for both links, and Dispose kills it. Mono's SerialPort raises no DataReceived, so the
 * tests read the port themselves or raise the event by reflection.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.IO.Ports;
using System.Reflection;
using System.Text;
using System.Threading;
using Lorberia;
using Xunit;

// socat makes the serial line: the library opens COM3: in the working folder, the stand-in writes to scanport.
public class ScanningTests : IDisposable
{
    private readonly Process oSocat;

    public ScanningTests()
    {
        // Links left over from an earlier run would make the wait below end at once.
        File.Delete("COM3:");
        File.Delete("scanport");
        oSocat = Process.Start("socat", "pty,raw,echo=0,link=COM3: pty,raw,echo=0,link=scanport");
        // Waits up to 50 × 100 ms, that is 5 seconds, for socat to create both links.
        for (int i = 0; i < 50 && !(File.Exists("COM3:") && File.Exists("scanport")); i++)
            Thread.Sleep(100);
        Environment.SetEnvironmentVariable("COREDLL_SCAN_PORT", Path.GetFullPath("scanport"));
        Environment.SetEnvironmentVariable("COREDLL_SCAN_BARCODE", "6901234567892");
    }

    public void Dispose()
    {
        // kill sends the default termination signal. Waiting afterwards ensures this socat has
        // ended before the next test's constructor recreates the links.
        Process.Start("kill", oSocat.Id.ToString()).WaitForExit();
        oSocat.WaitForExit();
    }

    [Fact]
    public void ScanSendsBarcodeToCom3()
    {
        Scanning oScan = new Scanning();
        Assert.True(oScan.Open());
        Assert.Equal("成功", oScan.Error);
        oScan.ScanningStart();
        // Mono's SerialPort raises no DataReceived, so the barcode is read from COM3: here.
        using (SerialPort oPort = new SerialPort("COM3:"))
        {
            byte[] aBuf = new byte[13];
            int iRead = 0;
            oPort.ReadTimeout = 3000;
            oPort.Open();
            // Read can return fewer bytes than asked for, so this loops until all 13 barcode bytes
            // arrive. The 3-second timeout turns a missing barcode into an exception instead of a
            // hang.
            while (iRead < aBuf.Length)
                iRead += oPort.Read(aBuf, iRead, aBuf.Length - iRead);
            Assert.Equal("6901234567892", Encoding.ASCII.GetString(aBuf));
        }
        Assert.True(oScan.Close());
    }

    [Fact]
    public void SecondOpenIsRefused()
    {
        Scanning oScan = new Scanning();
        Assert.True(oScan.Open());
        Assert.False(oScan.Open());
        Assert.Equal("设备已经被打开，无法重复打开", oScan.Error);
        // Reopened after Close, a scan is still reported once (Mono raises no DataReceived; it is raised here).
        int iReceived = 0;
        oScan.DataReceive += delegate { iReceived++; };
        Assert.True(oScan.Close());
        Assert.True(oScan.Open());
        // m_port is private, so reflection fetches the port that the reopened scanner holds.
        SerialPort oPort = (SerialPort)typeof(Scanning).GetField("m_port", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(oScan);
        oPort.ReadTimeout = 1000;
        oScan.ScanningStart();
        for (int i = 0; i < 50 && oPort.BytesToRead < 13; i++)
            Thread.Sleep(100);
        // Invokes SerialPort's protected OnDataReceived with null arguments to raise the event.
        // iReceived being 1 shows the handler added before Close is wired exactly once after
        // reopening.
        typeof(SerialPort).GetMethod("OnDataReceived", BindingFlags.NonPublic | BindingFlags.Instance, null, new[] { typeof(SerialDataReceivedEventArgs) }, null).Invoke(oPort, new object[] { null });
        Assert.Equal(1, iReceived);
        Assert.Equal("6901234567892", oScan.Data);
        oScan.Close();
    }

    [Fact]
    public void CloseBeforeOpenFails()
    {
        Assert.False(new Scanning().Close());
    }
}
