Namespace Forms
    ''' <summary>
    ''' A busy indicator: between StartWorking and StopWorking it shows a row of dots with one
    ''' lit dot moving along it, followed by Description. When idle it shows nothing.
    ''' </summary>
    Public Class SystemWorking
        Inherits UserControl

        ''' <summary>
        ''' Number of dots. OnPaint uses it both to draw the dots and to place the text after the
        ''' last one, and the Tick handler wraps LitDot within it.
        ''' </summary>
        Private Const DotCount As Integer = 5
        Private _Description As String = ""
        ''' <summary>
        ''' The timer also serves as the working flag: OnPaint draws only while it is Enabled, so
        ''' StartWorking and StopWorking need no other state.
        ''' </summary>
        Private WithEvents AnimationTimer As New Timer
        Private LitDot As Integer = 0

        Public Sub New()
            DoubleBuffered = True
            AnimationTimer.Interval = 200
        End Sub

        ''' <summary>The text shown beside the dots while working.</summary>
        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                ' Invalidate repaints at once, so a new description shows while working.
                _Description = Conversion.ToText(Value)
                Invalidate()
            End Set
        End Property

        Public Sub StartWorking()
            ' Each start puts the lit dot back on the first one.
            LitDot = 0
            AnimationTimer.Start()
            Invalidate()
        End Sub

        Public Sub StopWorking()
            ' Stopping the timer clears Enabled, so the repaint this Invalidate asks for leaves
            ' the control blank.
            AnimationTimer.Stop()
            Invalidate()
        End Sub

        Private Sub AnimationTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AnimationTimer.Tick
            ' Mod wraps the lit dot. With 5 dots it goes 0, 1, 2, 3, 4, 0, one step per 200 ms
            ' tick.
            LitDot = (LitDot + 1) Mod DotCount
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not AnimationTimer.Enabled Then Exit Sub
            ' The dot size follows the height, clamped to 4 to 8 pixels: Height 20 gives 8, Height
            ' 10 gives 6, Height 6 gives 4.
            Dim Diameter As Integer = Math.Max(4, Math.Min(8, Height - 4))
            ' Centres the dots vertically: Height 20 with Diameter 8 gives Top 6.
            Dim Top As Integer = (Height - Diameter) \ 2
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            For i As Integer = 0 To DotCount - 1
                Dim DotBrush As Brush = SystemBrushes.ControlDark
                If i = LitDot Then DotBrush = SystemBrushes.Highlight
                ' Each dot starts 4 px after the previous one ends. With Diameter 8, the left
                ' edges are 4, 16, 28, 40 and 52.
                e.Graphics.FillEllipse(DotBrush, 4 + i * (Diameter + 4), Top, Diameter, Diameter)
            Next
            If _Description <> "" Then
                ' The text starts 4 px after the last dot: 4 + 5 * 12 + 4 = 68 for Diameter 8.
                ' EndEllipsis cuts it to fit the width left.
                Dim TextLeft As Integer = 4 + DotCount * (Diameter + 4) + 4
                TextRenderer.DrawText(e.Graphics, _Description, Font, New Rectangle(TextLeft, 0, Width - TextLeft, Height), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
            ' The timer is disposed only on an explicit Dispose call, not from a finalizer.
            If Disposing Then AnimationTimer.Dispose()
            MyBase.Dispose(Disposing)
        End Sub
    End Class
End Namespace
