Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' The background image that MaskEdit names: the mask text, its codes already turned into "_", drawn
''' in the box's font and size, as wide as the box's columns or the mask, whichever is longer, and one
''' line and the font's descent high.
''' </summary>
Public Class MaskImage
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim mask As String = If(Request.QueryString("mask"), "")
        Dim cols As Integer = Math.Max(Math.Max(Integer.Parse(Request.QueryString("cols")), mask.Length), 1)
        Using font As New Font(Request.QueryString("font"), Single.Parse(Request.QueryString("size")), GraphicsUnit.Point)
            Dim size As SizeF
            Dim descent As Single
            Using measure As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(measure)
                size = g.MeasureString(New String("_"c, cols), font)
                ' The underscores can be drawn below the measured line, within the font's descent.
                descent = font.GetHeight(g) * font.FontFamily.GetCellDescent(font.Style) / font.FontFamily.GetLineSpacing(font.Style)
            End Using
            Using image As New Bitmap(CInt(Math.Ceiling(size.Width)), CInt(Math.Ceiling(size.Height + descent))), png As New MemoryStream()
                Using g As Graphics = Graphics.FromImage(image)
                    g.Clear(Color.White)
                    g.DrawString(mask, font, Brushes.Gray, 0, 0)
                End Using
                image.Save(png, ImageFormat.Png)
                Response.ContentType = "image/png"
                Response.BinaryWrite(png.ToArray())
            End Using
        End Using
    End Sub

End Class
