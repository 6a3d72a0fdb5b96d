' Declares integer-backed enumerations for graphs: a data point's value or datestamp field, a
' graph axis, sort keys that pair an axis with one of those fields, and a colour scheme.
#Region "   ENUMERATION TYPE "

Public Enum enumDataValueField As Integer
    Value
    Datestamp
End Enum

Public Enum enumGraphDimention As Integer
    dX
    dY
    dZ
End Enum

Public Enum enumGraphDPSortExpression As Integer
    NotSorted
    ValueX_ComponentValue
    ValueX_ComponentDatestamp
    ValueY_ComponentValue
    ValueY_ComponentDatestamp
    ValueZ_ComponentValue
    ValueZ_ComponentDatestamp
End Enum


''' <summary>
''' Colour scheme to use in graphs.
''' </summary>
Public Enum enumGraphColourScheme As Integer
    Custom
    Military
    CoolBlue
    Metro_Flat
End Enum

#End Region
