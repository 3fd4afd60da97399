/*
 * Exercises the library's printer, card, tag reader and scanner classes in turn, and PShow prints
 * one formatted line for each call. Every call is wrapped in a lambda, so an exception, such as a
 * card call made before Open, becomes a printed result instead of ending the run. The printer and
 * card sequences depend on their order. Open comes first, later reads show what earlier writes
 * left, and the card's key change is followed by one read with each key.
 */
using System;
using System.Drawing;
using System.Text;
using System.Threading;
using Lorberia;

class Program
{
    /// <summary>
    /// Runs fCall and turns any exception into its type name and message. Only then does it call
    /// fError, so the printed error text is the one that call just left. The label and result
    /// columns are left-aligned and padded to 28 and 40 characters.
    /// </summary>
    static void PShow(string sCall, Func<object> fCall, Func<string> fError)
    {
        object oResult;
        try
        {
            oResult = fCall();
        }
        catch (Exception ex)
        {
            oResult = ex.GetType().Name + ": " + ex.Message;
        }
        Console.WriteLine("{0,-28} {1,-40} Error: {2}", sCall, oResult, fError());
    }

    static void Main()
    {
        Printer oPrinter = new Printer();
        PShow("Printer.Open", () => oPrinter.Open(), () => oPrinter.Error);
        PShow("Printer.SetGrayLevel(3)", () => oPrinter.SetGrayLevel(3), () => oPrinter.Error);
        PShow("Printer.SetSpace(4)", () => oPrinter.SetSpace(4), () => oPrinter.Error);
        PShow("Printer.WriteString", () => oPrinter.WriteString("Lorberia 小票 1", 20), () => oPrinter.Error);
        PShow("Printer.ReturnToNextLine", () => oPrinter.ReturnToNextLine(), () => oPrinter.Error);
        PShow("Printer.WriteString", () => oPrinter.WriteString("Total 12.50", 24), () => oPrinter.Error);
        PShow("Printer.ReturnToNextLine", () => oPrinter.ReturnToNextLine(), () => oPrinter.Error);
        // A white 384 by 32 image with a black bar 320 wide and 16 high starting at (32, 8). The
        // tests show images are fitted to a 384-pixel line, so this one needs no scaling.
        Bitmap oImage = new Bitmap(384, 32);
        using (Graphics oGraphics = Graphics.FromImage(oImage))
        {
            oGraphics.Clear(Color.White);
            oGraphics.FillRectangle(Brushes.Black, 32, 8, 320, 16);
        }
        PShow("Printer.PrintImage", () => oPrinter.PrintImage(oImage), () => oPrinter.Error);
        PShow("Printer.Step(40)", () => oPrinter.Step(40), () => oPrinter.Error);
        PShow("Printer.ToNextPage", () => oPrinter.ToNextPage(), () => oPrinter.Error);
        PShow("Printer.Close", () => oPrinter.Close(), () => oPrinter.Error);

        RFIC oCard = new RFIC();
        byte[] aKey = { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF };
        byte[] aNewKey = { 1, 2, 3, 4, 5, 6 };
        byte[] aBuf = new byte[48];
        string sText = "";
        uint uMoney = 0;
        int iLen = 0;
        // This call comes before Open on purpose. The card class throws when it is not open, and
        // PShow prints the exception instead of stopping.
        PShow("RFIC.SearchCard (not open)", () => oCard.SearchCard(out sText), () => oCard.Error);
        PShow("RFIC.Open", () => oCard.Open(), () => oCard.Error);
        PShow("RFIC.SearchCard", () => oCard.SearchCard(out sText) + " " + sText, () => oCard.Error);
        // The purse is kept in block 4: 1000, plus 500, minus 200, leaves 1300. The 5000 decrease
        // exceeds that balance and is expected to fail, so the read that follows should still show
        // 1300.
        PShow("RFIC.InitializePurse(1000)", () => oCard.InitializePurse(1000, 4, aKey, 0), () => oCard.Error);
        PShow("RFIC.IncreasePurse(500)", () => oCard.IncreasePurse(500, 4, aKey, 0), () => oCard.Error);
        PShow("RFIC.DecreasePurse(200)", () => oCard.DecreasePurse(200, 4, aKey, 0), () => oCard.Error);
        PShow("RFIC.DecreasePurse(5000)", () => oCard.DecreasePurse(5000, 4, aKey, 0), () => oCard.Error);
        PShow("RFIC.ReadPurse", () => oCard.ReadPurse(out uMoney, 4, aKey, 0) + " " + uMoney, () => oCard.Error);
        // BackUpPurse copies the purse from block 4 into block 5, so ReadPurse(5) reads the same
        // 1300.
        PShow("RFIC.BackUpPurse(4, 5)", () => oCard.BackUpPurse(4, 5, aKey, 0), () => oCard.Error);
        PShow("RFIC.ReadPurse(5)", () => oCard.ReadPurse(out uMoney, 5, aKey, 0) + " " + uMoney, () => oCard.Error);
        PShow("RFIC.WriteBlock(8)", () => oCard.WriteBlock(8, aKey, 0, Encoding.ASCII.GetBytes("block 8 of card!"), 16), () => oCard.Error);
        PShow("RFIC.ReadBlock(8)", () => oCard.ReadBlock(8, aKey, 0, aBuf, 16) + " " + Encoding.ASCII.GetString(aBuf, 0, 16), () => oCard.Error);
        // The 12 bytes go to block 1 of sector 3. That is why the 48-byte sector read below is
        // decoded from offset 16.
        PShow("RFIC.WriteSector(3, bytes)", () => oCard.WriteSector(3, 1, aKey, 0, Encoding.ASCII.GetBytes("sector three"), 12, out iLen) + " " + iLen, () => oCard.Error);
        PShow("RFIC.ReadSector(3, bytes)", () => oCard.ReadSector(3, aKey, 0, aBuf, 48, out iLen) + " " + iLen + " " + Encoding.ASCII.GetString(aBuf, 16, 12), () => oCard.Error);
        PShow("RFIC.WriteSector(6, text)", () => oCard.WriteSector(6, 0, aKey, 0, "会员 Anna", out iLen) + " " + iLen, () => oCard.Error);
        // The string overload returns the whole sector padded with NUL characters, which are
        // trimmed before printing.
        PShow("RFIC.ReadSector(6, text)", () => oCard.ReadSector(6, aKey, 0, out sText, out iLen) + " " + sText.TrimEnd('\0'), () => oCard.Error);
        // The 32 bytes split into two 16-byte blocks, 12 and 13, in the order of the block list.
        // The read reports the byte count in iLen, which is then used to decode.
        PShow("RFIC.WriteMultiBlocks(12,13)", () => oCard.WriteMultiBlocks(aKey, 0, Encoding.ASCII.GetBytes("first block 12..second block 13."), new byte[] { 12, 13 }, 2, out iLen), () => oCard.Error);
        PShow("RFIC.ReadMultiBlocks(12,13)", () => oCard.ReadMultiBlocks(0, aKey, new byte[] { 12, 13 }, 2, aBuf, 32, out iLen) + " " + Encoding.ASCII.GetString(aBuf, 0, iLen), () => oCard.Error);
        // Sets the sector 2 keys to aNewKey, passed in both key positions, along with the four
        // given access bytes. Afterwards the read of block 8 with the old key is expected to fail
        // and the read with the new key to succeed, as in the tests.
        PShow("RFIC.ChangeKey(2)", () => oCard.ChangeKey(2, aKey, 0, aNewKey, new byte[] { 0xFF, 0x07, 0x80, 0x69 }, aNewKey), () => oCard.Error);
        PShow("RFIC.ReadBlock(8, old key)", () => oCard.ReadBlock(8, aKey, 0, aBuf, 16), () => oCard.Error);
        PShow("RFIC.ReadBlock(8, new key)", () => oCard.ReadBlock(8, aNewKey, 0, aBuf, 16), () => oCard.Error);
        oCard.Close();

        RFID oTag = new RFID();
        // The tag reader gives no error text here, so the error column is left empty.
        PShow("RFID.Open(false)", () => oTag.Open(false), () => "");
        PShow("RFID.Read", () => oTag.Read() + " " + oTag.Data, () => "");
        PShow("RFID.Data10 / DataSpace", () => oTag.Data10 + " / " + oTag.DataSpace, () => "");
        PShow("RFID.Close", () => oTag.Close(), () => "");
        RFID oLoop = new RFID();
        ManualResetEvent oGot = new ManualResetEvent(false);
        // Open(true) starts looped reading, which raises DataReceive. The event sets oGot, and the
        // next call waits up to 3 seconds for it.
        oLoop.DataReceive += delegate { oGot.Set(); };
        PShow("RFID.Open(true)", () => oLoop.Open(true), () => "");
        PShow("RFID.DataReceive", () => oGot.WaitOne(3000) + " " + oLoop.Data, () => "");
        PShow("RFID.Close", () => oLoop.Close(), () => "");

        Scanning oScan = new Scanning();
        PShow("Scanning.Open", () => oScan.Open(), () => oScan.Error);
        // ScanningStart returns nothing to print, so it runs outside PShow. The 200 ms pause gives
        // the barcode time to arrive before Data is shown.
        oScan.ScanningStart();
        Thread.Sleep(200);
        PShow("Scanning.ScanningStart", () => "Data: " + oScan.Data, () => oScan.Error);
        PShow("Scanning.Close", () => oScan.Close(), () => oScan.Error);
    }
}
