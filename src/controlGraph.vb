' Declares half of a Windows Forms user control that draws graphs, including how it disposes of
' its component container. It also holds the toolbar, menu and debug-panel controls whose events
' it handles, and the constants and fields for its data, visual settings, toolbar switches and
' debug switches. A host form can subscribe to GraphEvent to receive notifications the control
' raises.
Imports System.ComponentModel    'Required for AttributeCollection and PropertyDescriptor classes.  E.g. [BrowsableAttribute], [CategoryAttribute],  [DescriptionAttribute], and [PropertyOrderAttribute].
Imports System.Reflection        'Required for Type class.
Imports System.Text.RegularExpressions 'For choosing a graph description.
Imports System.Math              'Required for Floor(), Log10() and Pow().
Imports System.IO                'Required to save files.
Imports WinHound.My.Resources             'My resources [images]

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class controlGraph
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed resources are released only on an explicit Dispose call, when disposing is True,
        ' and not from a finalizer. The Nothing check covers a control that never created its
        ' component container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not disposing is True, so the UserControl always releases
        ' its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses. Being
    ''' Friend, the controls can also be reached by other code in the same assembly.
    ''' </summary>
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Field_DebugMainRenderInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents tsMainGraphType As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents GraphTypesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsMainXAxisOrigin As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsMainXAxisAutorange As System.Windows.Forms.ToolStripButton
    Friend WithEvents debugMainRI_Y As System.Windows.Forms.RadioButton
    Friend WithEvents debugMainRI_X As System.Windows.Forms.RadioButton
    Friend WithEvents debugStatsRI_Y As System.Windows.Forms.RadioButton
    Friend WithEvents debugStatsRI_X As System.Windows.Forms.RadioButton
    Friend WithEvents tsMainInfoPanel As System.Windows.Forms.ToolStripButton
    Friend WithEvents Field_MainPanelDB As WinHound.MyPanel
    Friend WithEvents field_debug_texttrackers As System.Windows.Forms.CheckBox
    Friend WithEvents field_debug_FPS As System.Windows.Forms.CheckBox
    Friend WithEvents cmDeclutter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMainErrorBars As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsMaximise As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsDebugTextBoundaries As System.Windows.Forms.ToolStripButton
    Friend WithEvents field_debug_datestamps As System.Windows.Forms.CheckBox
    Friend WithEvents tsCopy1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCopy2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmCopyMain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCopyFDist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator

#Region "DECLARATIONS"

#Region "Objects & other fields"
    'Description constants.
    Private Const GRAPH_DATEFORMAT_DTZ As String = "dd/MM/yyyy HH:mm:ss zz" 'See http://msdn.microsoft.com/en-us/library/8kb3ddd4.aspx for formatting strings.

    'About... constants.  Defined here to allow easy editing.
    Private Const AboutVersion As String = "Graphing.net v2.00.002"
    Private Const AboutCopyright As String = "(c)2009 QUATAVIA"

    ''' <summary>
    ''' The two halves join into 17 characters of SI prefixes, each a factor of 1000 from its
    ''' neighbour. Index 8 is the blank meaning no prefix, so index 9 is k (10^3), index 7 is m
    ''' (10^-3) and index 16 is Y (10^24).
    ''' </summary>
    Private Const prefix_values As String = "yzafpnµm" & " kMGTPEZY"
    Private Const prefix_indexmid As Integer = 8
    ''' <summary>
    ''' This is the last valid index into prefix_values, matching its 17-character length.
    ''' </summary>
    Private Const prefix_indexmax As Integer = 16

    ''' <summary>
    ''' Default spacing around the plot, one value per side: top 42, bottom 30, left 50, right 10.
    ''' </summary>
    Private Const default_margin_T As Integer = 42
    Private Const default_margin_B As Integer = 30
    Private Const default_margin_L As Integer = 50
    Private Const default_margin_R As Integer = 10

    'An event declaration - like having a custom event.  Can be used in the host form.
    Public Event GraphEvent As GraphEventEventHandler
#End Region

#Region "Object variables (state)"
    Private state_data_collection As classDataSeriesCollectionWithFDist
    Private state_graph_visuals As structGraphVisualSettings
    Public state_graph_dimentions2D As structGraph2DDimentions
    Private state_graph_visuals_original As structGraphVisualSettings

    ''' <summary>
    ''' Each pair keeps whether something should show at start apart from whether it is showing now;
    ''' the debug panel has the same pair further down.
    ''' </summary>
    Private state_graph_toolbar_showatstart As Boolean
    Private state_graph_toolbar_shown As Boolean

    Private state_graph_fdist_enabled As Boolean

    Private state_userlabels As GraphLabelCollection

    Private state_toolbar_allow As Boolean

    Private state_debug_disabled As Boolean

    Private state_debug_simulation As Boolean
    Private state_debug_simulation_index As Integer
    Private state_debug_allow As Boolean
    Private state_debug_panelshown As Boolean
    Private state_debug_showpanelatstart As Boolean

#End Region

#Region "Fonts & other properties (state)"
    ''' <summary>
    ''' Controls how GDI+ renders text, for example antialiased or ClearType, once applied to a
    ''' Graphics object.
    ''' </summary>
    Private font_renderhint As Drawing.Text.TextRenderingHint

    ''' <summary>
    ''' Supplies the colours that the professional ToolStrip renderer uses to paint strips and
    ''' menus.
    ''' </summary>
    Private pct_system As ProfessionalColorTable
    Private pct_statusstrip As GraphColorTableCustomStatusStrip
#End Region

#Region "Property grid categories"
    ''' <summary>
    ''' A PropertyGrid sorts categories alphabetically, so the numbered prefixes fix the order:
    ''' General, Data Series, X-Axis, Y-Axis, Passband, Colours.
    ''' </summary>
    Private Const PROPERTYGROUP_GENERAL As String = "_01 General"
    Private Const PROPERTYGROUP_DATASERIES As String = "_02 Data Series"
    Private Const PROPERTYGROUP_XAXIS As String = "_03 X-Axis"
    Private Const PROPERTYGROUP_YAXIS As String = "_04 Y-Axis"
    Private Const PROPERTYGROUP_PASSBAND As String = "_05 Passband"
    Private Const PROPERTYGROUP_COLOURS As String = "_06 Colours"
#End Region

#Region "Debug panel constants"
    ''' <summary>
    ''' The debug gutter value runs from 0 to 100, moving 0.1 on a small step and 0.5 on a large
    ''' one.
    ''' </summary>
    Private Const DEBUG_AR_GUTTER_MIN As Double = 0
    Private Const DEBUG_AR_GUTTER_MAX As Double = 100
    Private Const DEBUG_AR_GUTTER_STEP_SMALL As Double = 0.1
    Private Const DEBUG_AR_GUTTER_STEP_LARGE As Double = 0.5

    ''' <summary>
    ''' The MX factor spans 0.001 to 1000 and resets to 1, with steps of 0.01 and 0.1.
    ''' </summary>
    Private Const DEBUG_FACTOR_MX_RESET As Double = 1
    Private Const DEBUG_FACTOR_MX_MIN As Double = 0.001
    Private Const DEBUG_FACTOR_MX_MAX As Double = 1000
    Private Const DEBUG_FACTOR_MX_STEP_SMALL As Double = 0.01
    Private Const DEBUG_FACTOR_MX_STEP_LARGE As Double = 0.1

    ''' <summary>
    ''' The C factor spans -1000 to 1000 symmetrically and resets to 0, with steps of 0.1 and 1.
    ''' </summary>
    Private Const DEBUG_FACTOR_C_RESET As Double = 0
    Private Const DEBUG_FACTOR_C_MIN As Double = -1000
    Private Const DEBUG_FACTOR_C_MAX As Double = 1000
    Private Const DEBUG_FACTOR_C_STEP_SMALL As Double = 0.1
    Private Const DEBUG_FACTOR_C_STEP_LARGE As Double = 1

    ''' <summary>
    ''' Multiplying by 1000 turns the finest values above, 0.001 and 0.01, into the whole numbers 1
    ''' and 10.
    ''' </summary>
    Private Const DEBUG_INTMATHMULT As Double = 1000
#End Region

#End Region

End Class
