' A flat, self-painted toolbar button that draws a background brush, a horizontally centred image,
' an optional border and a caption. Entering the button with the mouse switches to OnImage and the
' light pen; leaving switches to OffImage and the dark pen. LoadGrayScaleImage has to run after
' Image is assigned. It keeps the assigned image as OnImage and shows the one
' ImageDB.CreateGrayScale returns as OffImage. When IsSelected is set, OnImage is painted whatever
' the hover state.
Imports System.Windows.Forms
Imports TrustsDB
Imports SydaRa
Public Class BaseToolBarButton

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Try
            ' The size is set before the brushes are created, because they are built over
            ' ClientRectangle; both cover this 20×20 area.
            Me.Size = New System.Drawing.Size(20, 20)
            ' Both brushes run from white to white, so the fill looks the same in and out of
            ' hover, and only the pen and the image change.
            Me.BGBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Color.White, Color.White, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            Me.BGBrushOver = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Color.White, Color.White, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            Me.OffPen = New System.Drawing.Pen(Color.DarkGray)
            Me.OnPen = New System.Drawing.Pen(Color.LightGray)
            Me.CurrentPen = OffPen
            Me.CurrentBrush = Me.BGBrush
            Me.Text = ""
            Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Catch ex As Exception
            ' If setup fails the failure is only traced, and the button is still constructed.
            Dim ts As New System.Text.StringBuilder
            ts.Append("Failed to initialize BaseToolBarButton")
            Diagnostics.Trace.WriteLine(ts.ToString() & ": " & ex.ToString)
        End Try
    End Sub
    Private BGBrush As Drawing2D.LinearGradientBrush
    Private BGBrushOver As Drawing2D.LinearGradientBrush
    ''' <summary>
    ''' This Gainsboro brush stays current only if the constructor fails before it assigns BGBrush.
    ''' </summary>
    Private CurrentBrush As Brush = New SolidBrush(Color.Gainsboro)
    Private OffPen As Pen
    Private OnPen As Pen
    Private CurrentPen As Pen
    Private OnImage As Image
    Private OffImage As Image
    ''' <summary>
    ''' The caption brush captures ForeColor at construction, so a later ForeColor change does not
    ''' recolour the caption.
    ''' </summary>
    Private TextBrush As SolidBrush = New SolidBrush(Me.ForeColor)
    Private _IsSelected As Boolean = False
    Private _Border As Boolean = False
    Property IsSelected() As Boolean
        Get
            Return Me._IsSelected
        End Get
        Set(ByVal Value As Boolean)
            Me._IsSelected = Value
            ' Refresh repaints at once, so a change in selection shows without waiting for a
            ' hover.
            Me.Refresh()
        End Set
    End Property
    Property Border() As Boolean
        Get
            Return Me._Border
        End Get
        Set(ByVal Value As Boolean)
            Me._Border = Value
        End Set
    End Property

    Private Sub Me_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        Try
            Me.CurrentBrush = Me.BGBrushOver
            Me.CurrentPen = Me.OnPen
            Me.Image = Me.OnImage
            Me.Refresh()
        Catch : End Try
    End Sub

    Sub LoadGrayScaleImage()
        ' With an image assigned, OnImage keeps it, OffImage gets the CreateGrayScale result, and
        ' that result is displayed. With no image, both stay Nothing.
        Me.OnImage = Me.Image
        If Me.Image Is Nothing Then
            Me.OnImage = Me.Image
            Me.OffImage = Nothing
        Else
            Me.OffImage = ImageDB.CreateGrayScale(Me.Image)
        End If
        Me.Image = Me.OffImage
    End Sub

    Private Sub Me_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Try
            Me.CurrentBrush = Me.BGBrush
            Me.CurrentPen = Me.OffPen
            ' Image becomes OffImage, which is Nothing until LoadGrayScaleImage has run.
            Me.Image = Me.OffImage
            Me.Refresh()
        Catch : End Try
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Try
            If Not Me.ClientRectangle.IsEmpty Then
                If Me.CurrentBrush IsNot Nothing Then pevent.Graphics.FillRectangle(Me.CurrentBrush, Me.ClientRectangle)
            End If
            If Me.IsSelected Then
                If Me.OnImage Is Nothing Then
                Else
                    ' The image is centred horizontally and pinned to the top at its native size;
                    ' a 20-pixel button with a 16-pixel image gives x = (20 − 16) / 2 = 2.
                    Dim TempInt As Integer = SydaRa.Conversion.ToInteger((Me.Width - Me.OnImage.Width) / 2)
                    pevent.Graphics.DrawImage(Me.OnImage, New System.Drawing.PointF(TempInt, 0))
                End If
            Else
                If Me.Image Is Nothing Then
                Else
                    Dim TempInt As Integer = SydaRa.Conversion.ToInteger((Me.Width - Me.Image.Width) / 2)
                    pevent.Graphics.DrawImage(Me.Image, New System.Drawing.PointF(TempInt, 0))
                End If
            End If


            If Me.Border Then
                If Not Me.ClientRectangle.IsEmpty Then
                    ' The border is drawn after the image, so it sits on top of it.
                    If Me.CurrentPen IsNot Nothing Then pevent.Graphics.DrawRectangle(Me.CurrentPen, Me.ClientRectangle)
                End If
            End If
            If Me.Text <> "" Then
                ' The caption is centred in a 20-pixel band at the bottom; on a 20×20 button that
                ' band is the whole button, so the text overlaps the image.
                Dim rectF As New System.Drawing.RectangleF(0, Me.Height - 20, Me.Width, 20)
                Using format As New StringFormat()
                    format.Alignment = StringAlignment.Center
                    pevent.Graphics.DrawString(Me.Text, Me.Font, Me.TextBrush, rectF, format)
                End Using
            End If
            Exit Sub


        Catch : End Try

    End Sub
End Class
