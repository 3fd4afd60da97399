/*
 * Tests the tag reader with tag content supplied through COREDLL_RFID_TAG. The constructor sets
 * that variable before every test, and NoTagReadsNothing clears it.
 */
using System;
using System.Threading;
using Lorberia;
using Xunit;

public class RFIDTests
{
    public RFIDTests()
    {
        Environment.SetEnvironmentVariable("COREDLL_RFID_TAG", "02000102030000000000");
    }

    [Fact]
    public void ReadsTag()
    {
        RFID oTag = new RFID();
        Assert.True(oTag.Open(false));
        Assert.True(oTag.Read());
        // Data is Data10 and DataSpace joined by three more spaces.
        Assert.Equal("0000066051    001,00515", oTag.Data);
        Assert.Equal("0000066051", oTag.Data10);
        Assert.Equal(" 001,00515", oTag.DataSpace);
        Assert.True(oTag.Close());
    }

    [Fact]
    public void LoopedReadRaisesDataReceive()
    {
        RFID oTag = new RFID();
        ManualResetEvent oGot = new ManualResetEvent(false);
        oTag.DataReceive += delegate { oGot.Set(); };
        Assert.True(oTag.Open(true));
        Assert.True(oGot.WaitOne(3000));
        Assert.Equal("0000066051    001,00515", oTag.Data);
        Assert.True(oTag.Close());
        Assert.False(oTag.IsOpen);
        // Reopened without looping, it raises no more DataReceive.
        Assert.True(oTag.Open(false));
        oGot.Reset();
        // With looping off, nothing sets the event within one second.
        Assert.False(oGot.WaitOne(1000));
        Assert.True(oTag.Close());
        // A second Close leaves alone the handle that the next reader gets.
        RFID oNext = new RFID(true);
        Assert.False(oTag.Close());
        Assert.True(oNext.Read());
        oNext.Close();
    }

    [Fact]
    public void NoTagReadsNothing()
    {
        Environment.SetEnvironmentVariable("COREDLL_RFID_TAG", null);
        RFID oTag = new RFID(true);
        // Without the variable, Read fails and all three properties are empty strings, not null.
        Assert.False(oTag.Read());
        Assert.Equal("", oTag.Data);
        Assert.Equal("", oTag.Data10);
        Assert.Equal("", oTag.DataSpace);
        oTag.Close();
    }
}
