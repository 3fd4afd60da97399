/*
 * Tests the card class against a card opened at construction with RFIC(true). xUnit creates a new
 * instance for each test, and Dispose closes that card afterwards. Values written are read back:
 * the purse arithmetic, blocks and sectors as bytes and as text, and multi-block writes. Key
 * changes are covered too, along with the exact error text for each failure.
 */
using System;
using System.Text;
using Lorberia;
using Xunit;

public class RFICTests : IDisposable
{
    private static readonly byte[] aKey = { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF };
    private readonly RFIC oCard = new RFIC(true);

    public void Dispose()
    {
        oCard.Close();
    }

    [Fact]
    public void FindsCardAndKeepsPurse()
    {
        string sCard;
        uint uMoney;
        Assert.True(oCard.SearchCard(out sCard));
        Assert.Equal("5A3C0E91", sCard);
        Assert.True(oCard.InitializePurse(1000, 4, aKey, 0));
        Assert.True(oCard.IncreasePurse(500, 4, aKey, 0));
        Assert.True(oCard.DecreasePurse(200, 4, aKey, 0));
        Assert.True(oCard.BackUpPurse(4, 5, aKey, 0));
        Assert.True(oCard.ReadPurse(out uMoney, 5, aKey, 0));
        // 1000 + 500 − 200 = 1300, read from block 5, where BackUpPurse copied it.
        Assert.Equal(1300u, uMoney);
        Assert.Equal("成功", oCard.Error);
    }

    [Fact]
    public void WritesAndReadsBlocksAndSectors()
    {
        byte[] aBuf = new byte[48];
        int iLen;
        string sText;
        Assert.True(oCard.WriteBlock(8, aKey, 0, Encoding.ASCII.GetBytes("block 8 of card!"), 16));
        Assert.True(oCard.ReadBlock(8, aKey, 0, aBuf, 16));
        Assert.Equal("block 8 of card!", Encoding.ASCII.GetString(aBuf, 0, 16));
        // 14 bytes of UTF-16 text go to block 1 of sector 3. The 48-byte sector read holds block 1
        // at offset 16.
        Assert.True(oCard.WriteSector(3, 1, aKey, 0, Encoding.Unicode.GetBytes("会员 Anna"), 14, out iLen));
        Assert.True(oCard.ReadSector(3, aKey, 0, aBuf, 48, out iLen));
        Assert.Equal("会员 Anna", Encoding.Unicode.GetString(aBuf, 16, 14));
        // The string read decodes the whole sector, so the text comes back padded with NUL
        // characters, which are trimmed.
        Assert.True(oCard.ReadSector(3, aKey, 0, out sText, out iLen));
        Assert.Equal("会员 Anna", sText.Trim('\0'));
        Assert.True(oCard.WriteSector(6, 0, aKey, 0, "会员 Anna", out iLen));
        Assert.True(oCard.ReadSector(6, aKey, 0, out sText, out iLen));
        Assert.Equal("会员 Anna", sText.Trim('\0'));
        // 128 characters (256 bytes) or 256 bytes do not fit a sector, and the write says so.
        Assert.False(oCard.WriteSector(6, 0, aKey, 0, new string('x', 128), out iLen));
        Assert.False(oCard.WriteSector(6, 0, aKey, 0, new byte[256], 256, out iLen));
        // Only the given length, 16, of the 300-byte array is written, and that count is reported
        // in iLen.
        Assert.True(oCard.WriteSector(6, 1, aKey, 0, new byte[300], 16, out iLen));
        Assert.Equal(16, iLen);
        Assert.True(oCard.WriteMultiBlocks(aKey, 0, Encoding.ASCII.GetBytes("first block 16..second block 17."), new byte[] { 16, 17 }, 2, out iLen));
        Assert.True(oCard.ReadMultiBlocks(0, aKey, new byte[] { 16, 17 }, 2, aBuf, 32, out iLen));
        Assert.Equal("first block 16..second block 17.", Encoding.ASCII.GetString(aBuf, 0, iLen));
    }

    [Fact]
    public void OldKeyFailsAfterChangeKey()
    {
        byte[] aNewKey = { 1, 2, 3, 4, 5, 6 };
        byte[] aBuf = new byte[16];
        // Both key positions get aNewKey, so the later read that passes 1 as the key argument
        // works with it. The old key fails on block 60 with the key error text.
        Assert.True(oCard.ChangeKey(15, aKey, 0, aNewKey, new byte[] { 0xFF, 0x07, 0x80, 0x69 }, aNewKey));
        Assert.False(oCard.ReadBlock(60, aKey, 0, aBuf, 16));
        Assert.Equal("认证超时或者密码错误", oCard.Error);
        Assert.True(oCard.ReadBlock(60, aNewKey, 1, aBuf, 16));
    }

    [Fact]
    public void DecreaseBelowBalanceFails()
    {
        Assert.True(oCard.InitializePurse(100, 9, aKey, 0));
        // 101 is one more than the balance of 100.
        Assert.False(oCard.DecreasePurse(101, 9, aKey, 0));
        Assert.Equal("操作失败", oCard.Error);
    }

    [Fact]
    public void WrongKeyLengthThrows()
    {
        // A 5-byte key throws a plain Exception rather than returning false.
        Exception ex = Assert.Throws<Exception>(() => oCard.ReadBlock(8, new byte[5], 0, new byte[16], 16));
        Assert.Equal("密码必须是6位", ex.Message);
    }

    [Fact]
    public void CallsBeforeOpenThrow()
    {
        RFIC oClosed = new RFIC();
        uint uMoney;
        Assert.Throws<Exception>(() => oClosed.ReadPurse(out uMoney, 4, aKey, 0));
        Assert.Equal("设备未打开", oClosed.Error);
        // Closing the shared card makes IsOpen false, and Dispose will close it a second time.
        oCard.Close();
        Assert.False(oCard.IsOpen);
        Assert.Throws<Exception>(() => oCard.ReadPurse(out uMoney, 4, aKey, 0));
        Assert.Equal("设备未打开", oCard.Error);
    }
}
