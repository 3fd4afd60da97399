using System;
using System.Drawing;
using System.IO;
using Lorberia;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class PrinterTests
{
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
        Assert.Equal(new[] { "IMAGE 384x8", new string('#', 48) + new string('.', 48) }, File.ReadAllLines(sOut));
    }

    [Fact]
    public void PaperOutGivesItsError()
    {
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
