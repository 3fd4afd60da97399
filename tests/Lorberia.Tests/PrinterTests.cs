/*
 * Checks the printer class by pointing its output at a temporary file through COREDLL_PRINTER_OUT
 * and comparing the lines written there. That variable is process-wide, so each test sets it first
 * and the tests run one at a time. Printer(true) is used where a test skips Open, and Printer()
 * stays unopened.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using Lorberia;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class PrinterTests
{
    /// <summary>
    /// Gives each test its own temp file, so lines from other tests never mix in.
    /// </summary>
    private static string PUseOutput()
    {
        string sOut = Path.GetTempFileName();
        Environment.SetEnvironmentVariable("COREDLL_PRINTER_OUT", sOut);
        return sOut;
    }

    [Fact]
    public void PrintsEachCallAsALine()
    {
        string sOut = PUseOutput();
        Printer oPrinter = new Printer(true);
        Assert.True(oPrinter.SetGrayLevel(3));
        Assert.True(oPrinter.SetSpace(4));
        Assert.True(oPrinter.WriteString("小票 Total 12.50", 20));
        Assert.True(oPrinter.ReturnToNextLine());
        Assert.True(oPrinter.Step(40));
        Assert.True(oPrinter.ToNextPage());
        Assert.True(oPrinter.Close());
        Assert.Equal("成功", oPrinter.Error);
        // Each call writes one line. Close adds none, and the success text stays in Error
        // afterwards.
        Assert.Equal(new[] { "GREY 3", "SPACE 4", "TEXT 20 小票 Total 12.50", "LF", "STEP 40", "MARK" }, File.ReadAllLines(sOut));
    }

    [Fact]
    public void PrintsImage()
    {
        string sOut = PUseOutput();
        Bitmap oImage = new Bitmap(384, 8);
        using (Graphics oGraphics = Graphics.FromImage(oImage))
        {
            oGraphics.Clear(Color.White);
            oGraphics.FillRectangle(Brushes.Black, 0, 0, 192, 8);
        }
        Printer oPrinter = new Printer(true);
        Assert.True(oPrinter.PrintImage(oImage));
        // The 384 by 8 image with its left 192 pixels black comes out as 48 '#' then 48 '.'. So
        // each character stands for 4 pixels across, and the 8 rows make a single line.
        Assert.Equal(new[] { "IMAGE 384x8", new string('#', 48) + new string('.', 48) }, File.ReadAllLines(sOut));
        // A narrower image prints on white, a wider one scaled down to the 384-pixel line.
        Bitmap oNarrow = new Bitmap(192, 8);
        Bitmap oWide = new Bitmap(768, 16);
        using (Graphics oGraphics = Graphics.FromImage(oNarrow))
            oGraphics.Clear(Color.Black);
        using (Graphics oGraphics = Graphics.FromImage(oWide))
        {
            oGraphics.Clear(Color.White);
            oGraphics.FillRectangle(Brushes.Black, 0, 0, 384, 16);
        }
        // Deleting the file first means only the two prints that follow are checked.
        File.Delete(sOut);
        Assert.True(oPrinter.PrintImage(oNarrow));
        Assert.True(oPrinter.PrintImage(oWide));
        Assert.Equal(new[] { "IMAGE 384x8", new string('#', 48) + new string('.', 48), "IMAGE 384x8", new string('#', 48) + new string('.', 48) }, File.ReadAllLines(sOut));
        // Each print lets go of its copy of the image.
        Bitmap oLarge = new Bitmap(384, 1000);
        long lBefore = Process.GetCurrentProcess().WorkingSet64;
        for (int i = 0; i < 20; i++)
            new Printer().PrintImage(oLarge);
        // A 384 by 1000 bitmap at the default 32 bits per pixel is about 1.5 MB. Twenty kept
        // copies, about 30.7 MB, would pass the 30,000,000-byte bound.
        Assert.True(Process.GetCurrentProcess().WorkingSet64 - lBefore < 30000000);
    }

    [Fact]
    public void PaperOutGivesItsError()
    {
        // The output path is a folder, so writing fails, and the error text the class sets for
        // that case is checked.
        Environment.SetEnvironmentVariable("COREDLL_PRINTER_OUT", Path.GetTempPath());
        Printer oPrinter = new Printer(true);
        Assert.False(oPrinter.WriteString("x", 20));
        Assert.Equal("缺纸", oPrinter.Error);
    }

    [Fact]
    public void CallsBeforeOpenFail()
    {
        Printer oPrinter = new Printer();
        Assert.False(oPrinter.WriteString("x", 20));
        Assert.False(oPrinter.Close());
    }
}
