' Makes a gray copy of an image pixel by pixel, leaving the original untouched.
Imports SydaRa.DB

Public Class ImageDB

  Public Shared Function CreateGrayScale(ByVal Img As Image) As Image
    If Img Is Nothing Then Return Nothing
    Dim bm As New Bitmap(Img)

    Dim x, y, a, r, c As Integer
    Dim Clr As System.Drawing.Color

    For y = 0 To bm.Height - 1

      For x = 0 To bm.Width - 1
        Clr = bm.GetPixel(x, y)
        a = Clr.A
        'gray = (r + g + b) / 3

        c = 0.333 * Clr.R + 0.333 * Clr.G + 0.333 * Clr.B

        ' Alpha is kept. For white, 0.999 × 255 = 254.745, which rounds to 255 when it is assigned
        ' to the Integer.
        bm.SetPixel(x, y, Color.FromArgb(a, c, c, c))
      Next x
    Next y

    Return bm
  End Function

End Class
