' Supplies status-strip gradient colours through a ProfessionalColorTable, and defines a
' per-series structure holding graph type, colour, line settings and error-bar options. The two
' gradient colours are set at construction and can be replaced later with Update. The table
' overrides only the two StatusStripGradient properties, so every other colour comes from the base
' table.
Imports System.IO.IsolatedStorage
'Class for handling graph visuals
Public Class GraphColorTableCustomStatusStrip
    Inherits ProfessionalColorTable

    Public statusstrip_gradstart As Color
    Public statusstrip_gradend As Color

    Public Sub New(ByVal gradstart As Color, ByVal gradend As Color)
        Update(gradstart, gradend)
    End Sub
    Public Sub Update(ByVal gradstart As Color, ByVal gradend As Color)
        statusstrip_gradstart = gradstart
        statusstrip_gradend = gradend
    End Sub

    Public Overrides ReadOnly Property StatusStripGradientBegin() As Color
        Get
            Return statusstrip_gradstart
        End Get
    End Property
    Public Overrides ReadOnly Property StatusStripGradientEnd() As Color
        Get
            Return statusstrip_gradend
        End Get
    End Property

End Class

'Graphing Styles
Public Structure structGraphDataSeriesVisualSettings
    'Callable
    Public series_graphtype As enumGraphType
    Public series_color As structTriColor
    Public series_linevisualsettings As structGraphVisualSettingsLine
    Public series_errorbars_show As Boolean
    Public series_errorbars_pc As Double

    'Callable Subs
    Public Sub ErrorBarsOn(ByVal pc As Double)
        series_errorbars_show = True
        series_errorbars_pc = pc
    End Sub
    ''' <summary>
    ''' Also stores pc, so turning bars off still replaces the stored percentage.
    ''' </summary>
    Public Sub ErrorBarsOff(ByVal pc As Double)
        series_errorbars_show = False
        series_errorbars_pc = pc
    End Sub
End Structure
