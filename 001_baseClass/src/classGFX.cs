using System;
using System.Drawing;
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
                if ((double)imgToResize.Width / (double)nWidth > (double)imgToResize.Height / (double)nHeight)
                {
                    double widthValue2 = imgToResize.Width;
                    newWidth = nWidth;
                    newHeight = Conversions.ToInteger(imgToResize.Height * (nWidth / widthValue2));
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
                    double widthValue3 = imgToResize.Height;
                    newHeight = nHeight;
                    newWidth = Conversions.ToInteger(imgToResize.Width * (nHeight / widthValue3));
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
                _ = Microsoft.VisualBasic.Interaction.MsgBox("Sorry, that was not an image we could process.", MsgBoxStyle.OkOnly);
            }
        }

        // The Graphics and the brush are not disposed here; the caller owns the returned bitmap
        // and the input image.
        Bitmap bmpNewImage = new Bitmap(newWidth, newHeight);
        newGraphics = Graphics.FromImage(bmpNewImage);
        SolidBrush whiteBrush = new SolidBrush(Color.White);
        newGraphics.FillRectangle(whiteBrush, 0, 0, bmpNewImage.Width, bmpNewImage.Height);
        newGraphics.DrawImage(imgToResize, 0, 0, bmpNewImage.Width, bmpNewImage.Height);
        try
        {
            retObject = bmpNewImage;
        }
        catch (Exception)
        {
            _ = Microsoft.VisualBasic.Interaction.MsgBox("Sorry, there was a problem managing the image.");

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
}
