''' <summary>
''' Linear maps from a source range onto a target range, clamped at both ends.
''' </summary>
Module moduleMathBox

    Public Function MathBoxDoubleRatio(ByVal value As Double, ByVal min_source As Double, ByVal max_source As Double, ByVal min_target As Double, ByVal max_target As Double) As Double
        '----------------------------------------------------------------------------------------------------------------------------
        'SOURCE/TARGET RANGE MAPPER FOR BYTE VALUES. Good for creating bar-charts when only a few colours are to be used.
        'If more precision needed then use DOUBLE or SINGLE version.
        '----------------------------------------------------------------------------------------------------------------------------
        'i.e. Convert value in source scale [0-255] to target scale [10-300].
        '
        'MathBoxDoubleRatio(10000, 0, 255, 10, 300)
        '
        '----------------------------------------------------------------------------------------------------------------------------
        Dim v_source As Double
        Dim v_ratio As Double
        '
        If value >= max_source Then Return max_target
        ' The ends are tested before dividing, so a value on or past either end returns that
        ' target exactly, and a source with min = max never divides by zero.
        If value <= min_source Then Return min_target
        v_source = value - min_source
        ' Example: 5 within 0..10 onto 100..200 gives 150. Targets may descend, so 2 within 0..10
        ' onto 255..0 gives 204.
        v_ratio = v_source / (max_source - min_source)
        '
        Return (((max_target - min_target) * v_ratio) + min_target)
        '
    End Function
    '
    Public Function MathBoxDoubleDoubleRatio(ByVal value As Double, ByVal min_source As Double, ByVal max_source As Double, ByVal min_target As Double, ByVal max_target As Double) As Double
        '----------------------------------------------------------------------------------------------------------------------------
        'SOURCE/TARGET RANGE MAPPER FOR BYTE VALUES. Good for creating bar-charts when only a few colours are to be used.
        'If more precision needed then use DOUBLE or SINGLE version.
        '----------------------------------------------------------------------------------------------------------------------------
        'i.e. Convert value in source scale [0-255] to target scale [10-300].
        '
        'MathBoxDoubleRatio(10000, 0, 255, 10, 300)
        '
        '----------------------------------------------------------------------------------------------------------------------------
        Dim v_source As Double
        Dim v_ratio As Double
        '
        If value >= max_source Then Return max_target
        ' Same mapping as MathBoxDoubleRatio. structMinMaxDateTime passes Long tick counts here,
        ' which are converted to Double.
        If value <= min_source Then Return min_target
        v_source = value - min_source
        v_ratio = v_source / (max_source - min_source)
        '
        Return (((max_target - min_target) * v_ratio) + min_target)
        '
    End Function
    '
End Module
