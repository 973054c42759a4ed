/*
 * Drives classGFX with bitmaps built in memory or saved as blank white JPEGs in fresh temp
 * folders, and checks sizes, copies, and whether text was drawn by looking for dark pixels on the
 * white ground.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Xunit;

namespace baseClass.Tests;

public class GfxTests
{
    private readonly classGFX go = new classGFX();

    private static string BlankJpg(string sFolder, int iWidth, int iHeight)
    {
        Directory.CreateDirectory(sFolder);
        string sFile = Path.Combine(sFolder, "cd.jpg");
        using (Bitmap bmp = new Bitmap(iWidth, iHeight))
        {
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
            }
            bmp.Save(sFile, ImageFormat.Jpeg);
        }
        return sFile;
    }

    /// <summary>
    /// Samples every second pixel in each direction; on a white picture, a pixel under half
    /// brightness shows that something dark was drawn.
    /// </summary>
    private static bool HasDarkPixel(Bitmap bmp)
    {
        for (int x = 0; x < bmp.Width; x += 2)
        {
            for (int y = 0; y < bmp.Height; y += 2)
            {
                if (bmp.GetPixel(x, y).GetBrightness() < 0.5f)
                {
                    return true;
                }
            }
        }
        return false;
    }

    [Fact]
    public void CopyImageIsAnotherBitmapWithTheSamePixels()
    {
        Bitmap bmp = new Bitmap(4, 3);
        bmp.SetPixel(2, 1, Color.Red);
        Bitmap copy = go.CopyImage(bmp);
        // Changing the source after copying checks that the copy holds its own pixels rather than
        // sharing the bitmap.
        bmp.SetPixel(2, 1, Color.Blue);
        Assert.NotSame(bmp, copy);
        Assert.Equal(bmp.Size, copy.Size);
        Assert.Equal(Color.Red.ToArgb(), copy.GetPixel(2, 1).ToArgb());
    }

    [Fact]
    public void GenericCoverIsTheBlankPictureWithTextOnIt()
    {
        string sFile = BlankJpg(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()), 300, 200);
        Bitmap cover = go.AddTextToImageFile(sFile, "Abbey Road", "The Beatles");
        Assert.Equal(new Size(300, 200), cover.Size);
        Assert.True(HasDarkPixel(cover));
    }

    [Fact]
    public void TextCoverStylesDiffer()
    {
        // AddTextToImageFile2 is given the folder holding cd.jpg, ending in a separator, rather
        // than a file path.
        string sFolder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) + Path.DirectorySeparatorChar;
        BlankJpg(sFolder, 350, 350);
        Bitmap[] covers = new Bitmap[3];
        for (int i = 0; i < 3; i++)
        {
            covers[i] = go.AddTextToImageFile2(sFolder, i, "Song 1", "Abbey Road", "The Beatles");
            Assert.True(covers[i].Width > 0);
        }
        // Corner pixel (2,2) differs between styles 0 and 1 and between 1 and 2, so each style
        // gives a different colour there.
        Assert.NotEqual(covers[0].GetPixel(2, 2).ToArgb(), covers[1].GetPixel(2, 2).ToArgb());
        Assert.NotEqual(covers[1].GetPixel(2, 2).ToArgb(), covers[2].GetPixel(2, 2).ToArgb());
        Assert.True(HasDarkPixel(covers[0]));
    }

    [Fact]
    public void ResizeImageKeepsTheAspect()
    {
        // Fitting 800x400 into 200x200 scales by the smaller ratio, 200/800 = 0.25, giving
        // 200x100.
        Image resized = go.ResizeImage(new Bitmap(800, 400), 200, 200, true);
        Assert.Equal(new Size(200, 100), resized.Size);
    }
}
