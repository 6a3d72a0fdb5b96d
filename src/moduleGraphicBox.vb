Imports System.Drawing.Imaging

Module moduleGraphicBox

    '   Provides a set of graphic drawing functions for use with the .NET Graphic object.

    ' ------------------------------------------------------------------------------------
    ' MODULE CONSTANTS - PARAMETERS AND CONSTANTS
    ' ------------------------------------------------------------------------------------
    Private Const GrayScaleFactor As Single = 0.333333334F  'Better for night
    '
    ' ------------------------------------------------------------------------------------
    ' MODULE ENUMERATIONS - PUBLIC DATA TYPES FOR PARAMETERS (GENERALLY)
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' PRIVATE MODULE CONSTANTS
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' MODULE SPECIFIC ENUMERATIONS - PRIVATE DATA TYPES FOR PARAMETERS
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' SPECIFIC PUBLIC STUCTURES
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' SPECIFIC PUBLIC VARIABLES
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' SPECIFIC PRIVATE STUCTURES
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' SPECIFIC PRIVATE VARIABLES
    ' ------------------------------------------------------------------------------------

    ''' <summary>
    ''' Draws a bitmap as a gray scale image.
    ''' </summary>
    Public Sub GraphicBoxDrawImageUnscaledGrayscale(ByRef g As Graphics, ByRef the_image As Bitmap)
        ' 
        Dim attributes As New ImageAttributes()
        ' Each of the nine RGB entries is one third, so every output channel becomes the plain
        ' average (R + G + B) / 3. Alpha and translation keep the identity values of a new
        ' ColorMatrix. The image is drawn at 0, 0 at its own pixel size.
        Dim colormatrix As New ColorMatrix()
        ' 
        colormatrix.Matrix00 = GrayScaleFactor
        colormatrix.Matrix01 = GrayScaleFactor
        colormatrix.Matrix02 = GrayScaleFactor
        colormatrix.Matrix10 = GrayScaleFactor
        colormatrix.Matrix11 = GrayScaleFactor
        colormatrix.Matrix12 = GrayScaleFactor
        colormatrix.Matrix20 = GrayScaleFactor
        colormatrix.Matrix21 = GrayScaleFactor
        colormatrix.Matrix22 = GrayScaleFactor
        ' 
        attributes.SetColorMatrix(colormatrix)
        ' 
        g.DrawImage(the_image, _
                    New Rectangle(0, 0, the_image.Width, the_image.Height), _
                    0, 0, the_image.Width, the_image.Height, _
                    GraphicsUnit.Pixel, attributes)
        attributes.Dispose()
        ' 
    End Sub

    ''' <summary>
    ''' Draws text to a .NET Graphics object.
    ''' </summary>
    Public Sub GraphicBoxPlotText(ByRef g As Graphics, ByVal the_text As String, _
                                  ByVal sX As Integer, ByVal sY As Integer, ByVal align As StringAlignment, _
                                  ByVal the_color As Color, ByVal the_font As Font, ByVal renderhint As System.Drawing.Text.TextRenderingHint)
        '
        Dim s_f As New StringFormat
        '
        s_f.Alignment = align
        ' The hint is set on g itself and stays in effect for later drawing on the same Graphics.
        g.TextRenderingHint = renderhint
        Dim brush As New SolidBrush(the_color)
        g.DrawString(the_text, the_font, brush, sX, sY, s_f)
        brush.Dispose()
        s_f.Dispose()
        '
    End Sub

    ''' <summary>
    ''' Draws a solid rectangle to the .NET Graphics object.
    ''' </summary>
    Public Sub GraphicBoxPlotRectangle(ByRef g As Graphics, _
                                      ByVal s_x1 As Integer, ByVal s_dx As Integer, _
                                      ByVal s_y1 As Integer, ByVal s_y2 As Integer, _
                                      ByVal bk As Color)
        '
        Dim brush As New SolidBrush(bk)
        If (s_y1 < s_y2) Then
            ' y1 and y2 may come in either order: the top is the smaller and the height their
            ' difference. Example: y1 50, y2 20 fills from y 20 with height 30. s_dx is a width,
            ' not an end x.
            g.FillRectangle(brush, s_x1, s_y1, s_dx, (s_y2 - s_y1))
        Else
            g.FillRectangle(brush, s_x1, s_y2, s_dx, (s_y1 - s_y2))
        End If
        brush.Dispose()
        '
    End Sub

    ''' <summary>
    ''' Returns an adjusted Color object with values that are graded to the specified level in the input parameters.
    ''' </summary>
    Public Function GraphicBoxColorAdjust(ByVal original As Color, ByVal adjust_a As Double, ByVal adjust_r As Double, ByVal adjust_g As Double, ByVal adjust_b As Double) As Color
        '
        ' 0.0 leaves colours unchanged.
        ' -0.5 halves colour values.
        ' 0.5 brightens up by 50%.
        ' Values less than zero will grade negatively.
        '
        Dim a As Double = original.A * (1 + adjust_a)
        Dim r As Double = original.R * (1 + adjust_r)
        Dim g As Double = original.G * (1 + adjust_g)
        Dim b As Double = original.B * (1 + adjust_b)
        '
        If (a > 255) Then a = 255
        If (r > 255) Then r = 255
        If (g > 255) Then g = 255
        If (b > 255) Then b = 255
        '
        Return Color.FromArgb(a, r, g, b)
        '
    End Function
    ''' <summary>
    ''' Paints a stepped triangle in bg over the top-right corner. Row f starts dx - f pixels left
    ''' of r.Right, so with dx 4 and dy 3 the rows start 4, 3 and 2 pixels in. dx is ByVal, so the
    ''' caller's value is untouched.
    ''' </summary>
    Public Sub GraphicBoxClipCorner(ByRef g As Graphics, ByVal r As Rectangle, ByVal dx As Integer, ByVal dy As Integer, ByVal bg As Color)
        Dim f As Integer
        '
        '   Clip the top right corner
        Dim pen As New Pen(bg)
        For f = 0 To dy - 1
            g.DrawLine(pen, (r.Right - dx), (r.Top + f), (r.Right), (r.Top + f))
            dx -= 1
        Next
        pen.Dispose()
        '
    End Sub

    ''' <summary>
    ''' Same staircase with both sides equal to r.Height, giving a 45 degree cut whose first row
    ''' starts r.Height pixels left of r.Right.
    ''' </summary>
    Public Sub GraphicBoxClipCorner2(ByRef g As Graphics, ByVal r As Rectangle, ByVal bg As Color)
        Dim f As Integer
        '
        Dim dx As Integer = r.Height
        '
        '   Clip the top right corner
        Dim pen As New Pen(bg)
        For f = 0 To r.Height - 1
            g.DrawLine(pen, (r.Right - dx), (r.Top + f), (r.Right), (r.Top + f))
            dx -= 1
        Next
        pen.Dispose()
        '
    End Sub

End Module
