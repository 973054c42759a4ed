using System;
using System.Drawing;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace baseClass;

public class classGFX
{
    public const string sAddOnsFolder = @"c:\program files\ixdelia\addons\";

    /// <summary>
    /// Draws onto a white background, so transparent areas turn white. Without bKeepAspect the
    /// picture is stretched to exactly newWidth by newHeight.
    /// </summary>
    public Image ResizeImage(Image pImage, int newWidth, int newHeight, bool bKeepAspect)
    {
        Graphics newGraphics;

        Image imgToResize = pImage;
        int nWidth = newWidth;
        int nHeight = newHeight;

        Image retObject;

        if (bKeepAspect)
        {
            try
            {
                // The side that overflows the box more is scaled to fit first. Example: 800x400
                // into 200x200 gives a ratio of 4 against 2, so the width becomes 200 and the
                // height 100.
                if ((double)imgToResize.Width / nWidth > (double)imgToResize.Height / nHeight)
                {
                    newWidth = nWidth;
                    newHeight = Conversions.ToInteger(imgToResize.Height * (nWidth / (double)imgToResize.Width));
                    // A rounding overshoot is pulled back so the result never exceeds the
                    // requested box.
                    if (newHeight > nHeight)
                    {
                        newWidth = (int)Math.Round(newWidth * (nHeight / (double)newHeight));
                        newHeight = nHeight;
                    }
                }
                else
                {
                    newHeight = nHeight;
                    newWidth = Conversions.ToInteger(imgToResize.Width * (nHeight / (double)imgToResize.Height));
                    if (newWidth > nWidth)
                    {
                        newHeight = (int)Math.Round(newHeight * (nWidth / (double)newWidth));
                        newWidth = nWidth;
                    }
                }
            }
            catch (Exception)
            {
                // After this message the requested size is used unchanged and drawing continues.
                Interaction.MsgBox("Sorry, that was not an image we could process.", MsgBoxStyle.OkOnly);
            }
        }

        // The caller owns the returned bitmap and the input image.
        Bitmap bmpNewImage = new Bitmap(newWidth, newHeight);
        newGraphics = Graphics.FromImage(bmpNewImage);
        SolidBrush whiteBrush = new SolidBrush(Color.White);
        newGraphics.FillRectangle(whiteBrush, 0, 0, bmpNewImage.Width, bmpNewImage.Height);
        newGraphics.DrawImage(imgToResize, 0, 0, bmpNewImage.Width, bmpNewImage.Height);
        newGraphics.Dispose();
        whiteBrush.Dispose();
        try
        {
            retObject = bmpNewImage;
        }
        catch (Exception)
        {
            Interaction.MsgBox("Sorry, there was a problem managing the image.");

            if (bmpNewImage != null)
            {
                bmpNewImage.Dispose();
                bmpNewImage = null;
            }

            if (imgToResize != null)
            {
                imgToResize.Dispose();
                imgToResize = null;
            }

            return null;
        }

        return retObject;
    }

    /// <summary>
    /// An independent copy of the same size and pixels, so the original can be changed or
    /// disposed.
    /// </summary>
    public Bitmap CopyImage(Bitmap pImage)
    {
        return new Bitmap(pImage);
    }

    /// <summary>
    /// The generic cover: the picture at sImageFile with the album and the artist written on it.
    /// The file is read through a stream, since Mono opens no image by a path holding "\".
    /// </summary>
    public Bitmap AddTextToImageFile(string sImageFile, string sAlbum, string sArtist)
    {
        Bitmap bmpCover = LoadImageFile(sImageFile);
        using (Graphics g = Graphics.FromImage(bmpCover))
        {
            DrawCoverText(g, bmpCover.Size, Brushes.Black, sAlbum, sArtist);
        }
        return bmpCover;
    }

    /// <summary>
    /// Text covers in three styles: 0 on sFolder's cd.jpg, 1 white on black, 2 yellow on dark red.
    /// Each shows the title, the album and the artist.
    /// </summary>
    public Bitmap AddTextToImageFile2(string sFolder, int iStyle, string sTitle, string sAlbum, string sArtist)
    {
        Bitmap bmpCover;
        Brush textBrush;
        if (iStyle == 0)
        {
            bmpCover = LoadImageFile(sFolder + "cd.jpg");
            textBrush = Brushes.Black;
        }
        else
        {
            bmpCover = new Bitmap(350, 350);
            using (Graphics gBack = Graphics.FromImage(bmpCover))
            {
                gBack.Clear(iStyle == 1 ? Color.Black : Color.DarkRed);
            }
            textBrush = iStyle == 1 ? Brushes.White : Brushes.Yellow;
        }
        using (Graphics g = Graphics.FromImage(bmpCover))
        {
            DrawCoverText(g, bmpCover.Size, textBrush, sAlbum, sArtist, sTitle);
        }
        return bmpCover;
    }

    private static Bitmap LoadImageFile(string sImageFile)
    {
        using (FileStream fs = File.OpenRead(sImageFile))
        using (Image img = Image.FromStream(fs))
        {
            return new Bitmap(img);
        }
    }

    /// <summary>
    /// Writes each line centred in its own band down the picture, the first one largest.
    /// </summary>
    private static void DrawCoverText(Graphics g, Size size, Brush textBrush, params string[] sLines)
    {
        StringFormat format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
        float bandHeight = size.Height / (float)(sLines.Length + 1);
        for (int i = 0; i < sLines.Length; i++)
        {
            using (Font font = new Font(FontFamily.GenericSansSerif, bandHeight / (i == 0 ? 4f : 6f), FontStyle.Bold, GraphicsUnit.Pixel))
            {
                RectangleF band = new RectangleF(0, bandHeight * (i + 0.5f), size.Width, bandHeight);
                g.DrawString(sLines[i] ?? "", font, textBrush, band, format);
            }
        }
    }
}
