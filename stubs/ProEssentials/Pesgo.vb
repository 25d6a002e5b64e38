' Stand-in for the Gigasoft ProEssentials scientific graph control (Pesgo), a commercial
' renderer that no package registry here serves. It keeps every value the program sets on it
' so they can be read back, and draws plainly only the title, the readings line and the
' annotation lines: no axes, grid, zoom, cursor or export.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms

Namespace Gigasoft.ProEssentials

    Namespace Enums
        Public Enum DataPrecision
            NoDecimals = 0
            OneDecimal = 1
        End Enum
        Public Enum ManualScaleControl
            None = 0
            Min = 1
            Max = 2
            MinMax = 3
        End Enum
        Public Enum SpecialScaling
            None = 0
        End Enum
        Public Enum AllowZooming
            None = 0
            Horizontal = 1
            Vertical = 2
            HorzAndVert = 3
        End Enum
        Public Enum ZoomStyle
            Ro2Not = 0
            Transparent = 1
        End Enum
        Public Enum TextShadows
            None = 0
            ShadowedText = 1
        End Enum
        Public Enum FontSize
            Large = 0
            Medium = 1
            Small = 2
        End Enum
        Public Enum SGraphPlottingMethod
            Line = 0
        End Enum
        Public Enum PlotGradientStyle
            NoGradient = 0
        End Enum
        Public Enum ExportSizeDef
            NoSizeOrPixel = 0
        End Enum
        Public Enum ExportTypeDef
            Emf = 0
        End Enum
        Public Enum ExportDestDef
            Clipboard = 0
        End Enum
        Public Enum RenderEngine
            Gdi = 0
            GdiPlus = 1
        End Enum
        Public Enum LineAnnotationType
            ThinSolid = 1
        End Enum
        Public Enum AnnotationInFront
            InFront = 0
        End Enum
        Public Enum CursorMode
            NoCursor = 0
            DataSquare = 4
        End Enum
        Public Enum CursorPromptStyle
            None = 0
            XYValues = 3
        End Enum
    End Namespace

    ''' <summary>Values indexed by subset and point, growing as they are set.</summary>
    Public Class SubsetPointValues(Of T)
        Private ReadOnly values As New Dictionary(Of Long, T)
        Default Public Property Item(ByVal subset As Integer, ByVal point As Integer) As T
            Get
                Dim v As T = Nothing
                values.TryGetValue(CLng(subset) << 32 Or CUInt(point), v)
                Return v
            End Get
            Set(ByVal value As T)
                values(CLng(subset) << 32 Or CUInt(point)) = value
            End Set
        End Property
    End Class

    Public Class PeDataProperties
        Public Property Points As Integer
        Public Property Subsets As Integer
        Public Property UsingXDataii As Boolean
        Public Property DateTimeMode As Boolean
        Public Property Precision As Enums.DataPrecision
        Public ReadOnly Property Xii As New SubsetPointValues(Of Double)
        Public ReadOnly Property Y As New SubsetPointValues(Of Single)
    End Class

    Public Class GridConfigure
        Public Property ManualScaleControlY As Enums.ManualScaleControl
        Public Property ManualMaxY As Double
        Public Property ManualMinY As Double
    End Class
    Public Class GridOption
        Public Property SpecialScalingY As Enums.SpecialScaling
    End Class
    Public Class PeGridProperties
        Public ReadOnly Property Configure As New GridConfigure
        Public ReadOnly Property [Option] As New GridOption
    End Class

    Public Class AllowProperties
        Public Property Zooming As Enums.AllowZooming
        Public Property ZoomStyle As Enums.ZoomStyle
    End Class
    Public Class ScrollbarProperties
        Public Property MouseDraggingX As Boolean
        Public Property MouseDraggingY As Boolean
        Public Property ScrollingHorzZoom As Boolean
    End Class
    Public Class DialogProperties
        Public Property AllowSvgExport As Boolean
        Public Property ExportSizeDef As Enums.ExportSizeDef
        Public Property ExportTypeDef As Enums.ExportTypeDef
        Public Property ExportDestDef As Enums.ExportDestDef
        Public Property ExportUnitXDef As String
        Public Property ExportUnitYDef As String
        Public Property ExportImageDpi As Integer
    End Class
    Public Class CursorProperties
        Public Property Mode As Enums.CursorMode
        Public Property PromptTracking As Boolean
        Public Property PromptStyle As Enums.CursorPromptStyle
        Public Property MouseCursorControl As Boolean
    End Class
    Public Class HotSpotProperties
        Public Property Data As Boolean
    End Class
    Public Class PeUserInterfaceProperties
        Public ReadOnly Property Allow As New AllowProperties
        Public ReadOnly Property Scrollbar As New ScrollbarProperties
        Public ReadOnly Property Dialog As New DialogProperties
        Public ReadOnly Property Cursor As New CursorProperties
        Public ReadOnly Property HotSpot As New HotSpotProperties
    End Class

    Public Class PlotOption
        Public Property GradientBars As Integer
        Public Property LineShadows As Boolean
        Public Property PointGradientStyle As Enums.PlotGradientStyle
        Public Property LineSymbolThickness As Integer
        Public Property AreaBorder As Integer
    End Class
    Public Class PePlotProperties
        Public Property Method As Enums.SGraphPlottingMethod
        Public Property MarkDataPoints As Boolean
        Public ReadOnly Property [Option] As New PlotOption
    End Class

    Public Class PeConfigureProperties
        Public Property TextShadows As Enums.TextShadows
        Public Property RenderEngine As Enums.RenderEngine
        Public Property AntiAliasGraphics As Boolean
        Public Property AntiAliasText As Boolean
    End Class

    Public Class FontStyleProperties
        Public Property Bold As Boolean
    End Class
    Public Class PeFontProperties
        Public ReadOnly Property MainTitle As New FontStyleProperties
        Public ReadOnly Property SubTitle As New FontStyleProperties
        Public ReadOnly Property Label As New FontStyleProperties
        Public Property FontSize As Enums.FontSize
    End Class

    Public Class PeColorProperties
        Public Property PointBorderColor As Color
    End Class

    Public Class PeStringProperties
        Public Property MainTitle As String
        Public Property SubTitle As String
        Public Property XAxisLabel As String
        Public Property YAxisLabel As String
    End Class

    Public Class IndexedValues(Of T)
        Private ReadOnly values As New Dictionary(Of Integer, T)
        ''' <summary>The indexes that have been set.</summary>
        Friend ReadOnly Property Indexes As IEnumerable(Of Integer)
            Get
                Return values.Keys
            End Get
        End Property
        Default Public Property Item(ByVal index As Integer) As T
            Get
                Dim v As T = Nothing
                values.TryGetValue(index, v)
                Return v
            End Get
            Set(ByVal value As T)
                values(index) = value
            End Set
        End Property
    End Class
    Public Class LineAnnotationProperties
        Public Property TextSize As Integer
        Public ReadOnly Property YAxis As New IndexedValues(Of Double)
        Public ReadOnly Property YAxisType As New IndexedValues(Of Enums.LineAnnotationType)
        Public ReadOnly Property YAxisColor As New IndexedValues(Of Color)
        Public ReadOnly Property YAxisText As New IndexedValues(Of String)
        Public ReadOnly Property YAxisAxis As New IndexedValues(Of Integer)
        Public ReadOnly Property YAxisInFront As New IndexedValues(Of Enums.AnnotationInFront)
    End Class
    Public Class PeAnnotationProperties
        Public Property InFront As Boolean
        Public Property Show As Boolean
        Public ReadOnly Property Line As New LineAnnotationProperties
    End Class

    Public Class PeSpecialProperties
        Public Property HObject As Integer
    End Class

    Public Class PeFunctionMethods
        Private ReadOnly owner As Pesgo
        Friend Sub New(ByVal owner As Pesgo)
            Me.owner = owner
        End Sub
        ''' <summary>Sets every property back to its default, data included.</summary>
        Public Sub Reset()
            owner.ResetProperties()
        End Sub
    End Class

    ''' <summary>The scientific graph control: keeps what is set on it, draws its title, readings and annotation lines.</summary>
    Public Class Pesgo
        Inherits UserControl

        Public Property PeData As PeDataProperties
        Public Property PeGrid As PeGridProperties
        Public Property PeUserInterface As PeUserInterfaceProperties
        Public Property PePlot As PePlotProperties
        Public Property PeConfigure As PeConfigureProperties
        Public Property PeFont As PeFontProperties
        Public Property PeColor As PeColorProperties
        Public Property PeString As PeStringProperties
        Public Property PeAnnotation As PeAnnotationProperties
        ''' <summary>
        ''' PeSpecial is created once and ResetProperties leaves it alone. Nothing here sets
        ''' HObject, so it stays 0, whereas the real control gives the handle of its graph object
        ''' there.
        ''' </summary>
        Public ReadOnly Property PeSpecial As New PeSpecialProperties
        Public ReadOnly Property PeFunction As PeFunctionMethods

        Public Sub New()
            PeFunction = New PeFunctionMethods(Me)
            ResetProperties()
        End Sub

        Friend Sub ResetProperties()
            PeData = New PeDataProperties
            PeGrid = New PeGridProperties
            PeUserInterface = New PeUserInterfaceProperties
            PePlot = New PePlotProperties
            PeConfigure = New PeConfigureProperties
            PeFont = New PeFontProperties
            PeColor = New PeColorProperties
            PeString = New PeStringProperties
            PeAnnotation = New PeAnnotationProperties
            Invalidate()
        End Sub

        ''' <summary>
        ''' The titles at the top; below them subset 0's readings as one line, x by point index, y
        ''' between the manual minimum and maximum where both are set, else the readings' own; and
        ''' each annotation line across the plot at its value, colour and text.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            Dim top = 4.0F
            For Each title In {PeString.MainTitle, PeString.SubTitle}
                If Not String.IsNullOrEmpty(title) Then
                    g.DrawString(title, Font, Brushes.Black, (Width - g.MeasureString(title, Font).Width) / 2, top)
                    top += Font.Height + 2
                End If
            Next
            Dim plot As New RectangleF(10, top + 10, Width - 20, Height - top - 20)
            If plot.Width <= 0 OrElse plot.Height <= 0 Then Return

            ' Only subset 0 is drawn. Subsets, Xii, UsingXDataii, DateTimeMode and Precision are
            ' never read, so x is always the point index. The real control plots each subset, and
            ' plots against its Xii values when UsingXDataii is set.
            Dim readings = Enumerable.Range(0, PeData.Points).Select(Function(i) PeData.Y(0, i)).ToList()
            Dim minY, maxY As Double
            If PeGrid.Configure.ManualScaleControlY = Enums.ManualScaleControl.MinMax Then
                minY = PeGrid.Configure.ManualMinY
                maxY = PeGrid.Configure.ManualMaxY
            ElseIf readings.Count > 0 Then
                minY = readings.Min()
                maxY = readings.Max()
            End If
            If maxY <= minY Then maxY = minY + 1
            Dim yOf = Function(v As Double) CSng(plot.Bottom - (v - minY) / (maxY - minY) * plot.Height)
            g.DrawRectangle(Pens.Gray, plot.X, plot.Y, plot.Width, plot.Height)

            If readings.Count = 1 Then
                g.FillRectangle(Brushes.Navy, plot.X + plot.Width / 2 - 2, yOf(readings(0)) - 2, 4, 4)
            ElseIf readings.Count > 1 Then
                g.DrawLines(Pens.Navy, readings.Select(Function(v, i) New PointF(plot.X + i * plot.Width / (readings.Count - 1), yOf(v))).ToArray())
            End If

            If PeAnnotation.Show Then
                Dim lines = PeAnnotation.Line
                ' Only each line's value, colour and text are used. YAxisType, YAxisAxis,
                ' YAxisInFront, TextSize and PeAnnotation.InFront are ignored, so every line is
                ' drawn thin and solid across the whole plot, whereas the real control draws each
                ' line in the style of its type.
                For Each i In lines.YAxis.Indexes
                    Dim y = yOf(lines.YAxis(i))
                    Using pen As New Pen(lines.YAxisColor(i)), brush As New SolidBrush(lines.YAxisColor(i))
                        g.DrawLine(pen, plot.X, y, plot.Right, y)
                        If lines.YAxisText(i) IsNot Nothing Then g.DrawString(lines.YAxisText(i), Font, brush, plot.X + 2, y - Font.Height)
                    End Using
                Next
            End If
        End Sub
    End Class

    Public NotInheritable Class Api
        ''' <summary>Prints the graph into a device context; the stand-in draws nothing.</summary>
        Public Shared Function PEprintgraphEx(ByVal hObject As Integer, ByVal hdc As Integer, ByVal width As Integer, ByVal height As Integer, ByVal left As Integer, ByVal top As Integer) As Boolean
            ' Always returns True and never uses the handle, device context or bounds, whereas the
            ' real call reports whether printing succeeded.
            Return True
        End Function
    End Class

End Namespace
