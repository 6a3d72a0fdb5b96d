''' <summary>
''' Holds three related colours and derives new ones from them. Scale brightens or darkens each
''' channel by a fraction. Gradient blends between two colours, and GradientHL picks a colour
''' between c1 and c3 from a value's place in a range. BuildBarSet fills all three colours from a
''' bar colour and a background. Each derived channel is clamped to 0..255 before Color.FromArgb.
''' </summary>
Public Structure structTriColor
    '
    Public state_c1 As Color
    Public state_c2 As Color
    Public state_c3 As Color
    '
    Public Sub New(ByVal base As Color)
        state_c1 = base
        state_c2 = base
        state_c3 = base
    End Sub
    '
    Public Function Scale(ByVal base As Color, ByVal alpha As Byte, ByVal r_pc As Double, ByVal g_pc As Double, ByVal b_pc As Double) As Color
        ' The fractions are relative changes: 0.2 on red 100 gives 120, and -1.0 gives 0. Results
        ' past 255 are clamped, so 240 with 0.2 becomes 288 and then 255.
        Dim r As Double = base.R * (1.0 + r_pc)
        Dim g As Double = base.G * (1.0 + g_pc)
        Dim b As Double = base.B * (1.0 + b_pc)
        If r < 0 Then r = 0
        If g < 0 Then g = 0
        If b < 0 Then b = 0
        If r > 255 Then r = 255
        If g > 255 Then g = 255
        If b > 255 Then b = 255
        Return Color.FromArgb(alpha, r, g, b)
    End Function
    '
    Public Function ScaleC1(ByVal alpha As Byte, ByVal r_pc As Double, ByVal g_pc As Double, ByVal b_pc As Double) As Color
        Return Scale(state_c1, alpha, r_pc, g_pc, b_pc)
    End Function
    '
    Public Function ScaleC2(ByVal alpha As Byte, ByVal r_pc As Double, ByVal g_pc As Double, ByVal b_pc As Double) As Color
        Return Scale(state_c2, alpha, r_pc, g_pc, b_pc)
    End Function
    '
    Public Function ScaleC3(ByVal alpha As Byte, ByVal r_pc As Double, ByVal g_pc As Double, ByVal b_pc As Double) As Color
        Return Scale(state_c3, alpha, r_pc, g_pc, b_pc)
    End Function
    '
    Public Function Gradient(ByVal pc As Double, ByVal c1 As Color, ByVal c2 As Color, ByVal alpha As Byte, ByVal gamma As Double) As Color
        ' MathBoxDoubleRatio clamps pc to 0..1, so pc 0.25 between red 0 and red 200 gives 50.
        ' Gamma then scales all three channels alike, and the clamp below catches any result
        ' pushed past 255.
        Dim r As Double = MathBoxDoubleRatio(pc, 0.0, 1.0, c1.R, c2.R) * gamma
        Dim g As Double = MathBoxDoubleRatio(pc, 0.0, 1.0, c1.G, c2.G) * gamma
        Dim b As Double = MathBoxDoubleRatio(pc, 0.0, 1.0, c1.B, c2.B) * gamma
        If r < 0 Then r = 0
        If g < 0 Then g = 0
        If b < 0 Then b = 0
        If r > 255 Then r = 255
        If g > 255 Then g = 255
        If b > 255 Then b = 255
        Return Color.FromArgb(alpha, r, g, b)
    End Function
    '
    Public Function GradientC1ToTarget(ByVal pc As Double, ByVal target As Color, ByVal alpha As Byte, ByVal gamma As Double) As Color
        Return Gradient(pc, state_c1, target, alpha, gamma)
    End Function
    '
    Public Function GradientC2ToTarget(ByVal pc As Double, ByVal target As Color, ByVal alpha As Byte, ByVal gamma As Double) As Color
        Return Gradient(pc, state_c2, target, alpha, gamma)
    End Function
    '
    Public Function GradientC3ToTarget(ByVal pc As Double, ByVal target As Color, ByVal alpha As Byte, ByVal gamma As Double) As Color
        Return Gradient(pc, state_c3, target, alpha, gamma)
    End Function
    '
    Public Function GradientHL(ByVal v As Double, ByVal min As Double, ByVal max As Double, ByVal alpha As Byte, ByVal gamma As Double) As Color
        ' This is the same blend, but the position comes from v within min..max. At or below min
        ' it gives c1, at or above max it gives c3, and c2 plays no part.
        Dim r As Double = MathBoxDoubleRatio(v, min, max, state_c1.R, state_c3.R) * gamma
        Dim g As Double = MathBoxDoubleRatio(v, min, max, state_c1.G, state_c3.G) * gamma
        Dim b As Double = MathBoxDoubleRatio(v, min, max, state_c1.B, state_c3.B) * gamma
        If r < 0 Then r = 0
        If g < 0 Then g = 0
        If b < 0 Then b = 0
        If r > 255 Then r = 255
        If g > 255 Then g = 255
        If b > 255 Then b = 255
        Return Color.FromArgb(alpha, r, g, b)
    End Function
    '
    Public Sub BuildBarSet(ByVal barcolor As Color, ByVal background As Color, ByVal alpha As Byte, ByVal fringe_pc As Double)
        '                                   BAR-SET
        '   c1                  barcolor    PEN color.
        '   c2                  brightened  BUTTON border.
        '   c3  background      darkened    BUTTON center.
        state_c1 = barcolor
        ' c2 is c1 scaled by fringe_pc on every channel, and c3 lies halfway between c1 and the
        ' background at gamma 1.0. Both steps read state_c1, so it must be set first.
        state_c2 = ScaleC1(alpha, fringe_pc, fringe_pc, fringe_pc)
        state_c3 = GradientC1ToTarget(0.5, background, alpha, 1.0)
    End Sub
    '
End Structure
