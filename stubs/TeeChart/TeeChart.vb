' Stand-in for the commercial Steema TeeChart chart control, which no package registry here serves.
' It holds only the members that the form's designer code sets; the chart draws nothing, and the
' program removes its tab and hides it at Load.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace Steema.TeeChart

    Public Class TChart
        Inherits Control
        ''' <summary>
        ''' Aspect, Axes and the other members below are public fields here, whereas TeeChart
        ''' exposes them as properties, so reflection or data binding over properties finds none of
        ''' them on this stub.
        ''' </summary>
        Public Aspect As New Aspect
        Public Axes As New Axes
        Public Header As New TextShape, SubHeader As New TextShape
        Public Footer As New TextShape, SubFooter As New TextShape
        Public Legend As New Legend
        Public Panel As New Shape
        Public Walls As New Walls
        ''' <summary>
        ''' Series is a plain List of the stub's Line here, unlike TeeChart, whose Series is its own
        ''' SeriesCollection type.
        ''' </summary>
        Public Series As New List(Of Styles.Line)

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub
    End Class

    Public Class Aspect
        Public ElevationFloat, RotationFloat As Double
        Public View3D As Boolean
    End Class

    Public Class ChartShadow
        Public Visible As Boolean
    End Class

    Public Class ChartPen
        Public Visible As Boolean
        Public Color As Color
    End Class

    Public Class ChartBrush
        Public Color As Color
    End Class

    Public Class ChartFont
        Public Shadow As New ChartShadow
        Public Unit As GraphicsUnit
        Public Bold As Boolean
    End Class

    Public Class Shape
        Public Brush As New ChartBrush
        Public Pen As New ChartPen
        Public Shadow As New ChartShadow
        Public Visible As Boolean = True
    End Class

    Public Class TextShape
        Inherits Shape
        Public Font As New ChartFont
        Public Lines As String()
    End Class

    Public Class Legend
        Inherits TextShape
        Public Title As New TextShape
    End Class

    Public Class AxisGrid
        Public Style As Drawing2D.DashStyle
        Public ZPosition As Double
    End Class

    Public Class Axis
        Public Automatic As Boolean
        Public Visible As Boolean = True
        Public Grid As New AxisGrid
        Public Labels As New TextShape, Title As New TextShape
    End Class

    Public Class Axes
        Public Bottom As New Axis, Depth As New Axis, DepthTop As New Axis
        Public Left As New Axis, Right As New Axis, Top As New Axis
    End Class

    Public Class Wall
        Inherits Shape
        Public AutoHide As Boolean
    End Class

    Public Class Walls
        Public Back As New Wall, Bottom As New Wall, Left As New Wall, Right As New Wall
    End Class

End Namespace

Namespace Steema.TeeChart.Styles

    ''' <summary>
    ''' Each of these enums holds only the one or two members the designer code names, while
    ''' TeeChart's hold more: Line and Solid arrow heads, Circle and Triangle pointers, and a
    ''' Descending order.
    ''' </summary>
    Public Enum ArrowHeadStyles
        None
    End Enum

    Public Enum PointerStyles
        Rectangle
    End Enum

    Public Enum ValueListOrder
        None
        Ascending
    End Enum

    Public Class Callout
        Inherits Shape
        Public ArrowHead As ArrowHeadStyles
        Public ArrowHeadSize, Distance, Length As Integer
        Public Draw3D As Boolean
        Public Style As PointerStyles
    End Class

    Public Class Marks
        Public Callout As New Callout
        Public Font As New ChartFont
    End Class

    Public Class Pointer
        Inherits Shape
        Public Style As PointerStyles
    End Class

    Public Class ValueList
        Public DataMember As String
        Public Order As ValueListOrder
    End Class

    Public Class Line
        Inherits Shape
        Public LinePen As New ChartPen
        Public Marks As New Marks
        Public Pointer As New Pointer
        Public Title As String
        Public XValues As New ValueList, YValues As New ValueList
    End Class

End Namespace
