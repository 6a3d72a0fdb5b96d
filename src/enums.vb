''' <summary>
''' Declares the option enumerations for the graphing code, several of which are used by the graph
''' settings structures. Every type is 32-bit and starts at zero, and each later member counts up by
''' one unless it is given a value.
''' </summary>
Public Enum enumGraphDimentionType As Int32

    Time = 0
    ''' <summary>
    ''' Brackets let the Visual Basic keyword Double serve as a member name. Its value is 1.
    ''' </summary>
    [Double]

End Enum


Public Enum enumGraphLabelPosition As Int32

    None = 0
    PrimaryAxis ' Y-axis
    SecondaryAxis ' X-axis
    InsideLeftAbove
    InsideLeftBelow
    InsideRightAbove
    InsideRightBelow

End Enum

Public Enum enumGraphLineFormat As Int32

    PointsOnly = 0
    LinesOnly
    LinesAndPoints
    CurvesOnly
    CurvesAndPoints

End Enum

Public Enum enumGraphLineStyle As Int32

    Solid = 0
    Dots
    Dashes

End Enum

Public Enum enumGraphLocation

    BottomLeft = 0
    BottomMiddle
    BottomRight
    MiddleLeft
    MiddleCentre
    MiddleRight
    TopLeft
    TopMiddle
    TopRight

End Enum

Public Enum enumGraphMarkerType As Int32

    [Pixel] = 0
    [Square]
    [Cross]
    [Diamond]

End Enum

Public Enum enumGraphMouseRegion As Int32

    NowhereImportant = 0
    GraphArea
    Legend

End Enum

Public Enum enumGraphPanel As Int32

    Main = 0
    FDist

End Enum

Public Enum enumGraphType As Int32

    [Column] = 0

    ' Composite Types
    [Line] ' Line, LineAndPoints, Points
    ''' <summary>
    ''' Line takes 1 and MCA is fixed at 4, so the values 2 and 3 have no named member.
    ''' </summary>
    MCA = 4
    Scatter = 5

End Enum

Public Enum enumNEMOStatsResetGroup As Int32

    All = 0
    Uptime
    Battery
    Alarm

End Enum

Public Enum enumUnitPrefix As Int32

    yocto = 0
    zepto
    
    atto
    femto
    pico
    nano
    micro ' greek letter mu
    milli

    ''' <summary>
    ''' unitary is 8, and each step is a factor of 1000, so kilo (9) is 10^3 and milli (7) is 10^-3.
    ''' </summary>
    unitary

    kilo
    mega
    giga
    tera
    peta
    exa
    zetta
    yotta

End Enum
