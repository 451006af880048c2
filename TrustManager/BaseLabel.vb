' A label that takes its font and colours from the Skin style chosen by LabelStyle, and can draw a
' one-pixel underline. The underline fades from ForeColor on the left to transparent on the right.
' The skin is applied once, in the first Paint event, so a LabelStyle set after construction is
' honoured. Because FontSet then stays True, later LabelStyle changes are not applied. The
' underline brush is rebuilt on every non-empty Resize and disposed with the label.
Imports System.Windows.Forms
Imports SydaRa
Public Class BaseLabel
    ''' <summary>
    ''' This brush is sized to the client rectangle, so it is rebuilt whenever the size changes; it
    ''' stays Nothing until the label has a non-empty size.
    ''' </summary>
    Private UnderlineBrush As System.Drawing.Drawing2D.LinearGradientBrush
    ''' <summary>
    ''' FontSet keeps LoadFontFromSkin to a single run, in the first Paint.
    ''' </summary>
    Private FontSet As Boolean = False

    Private _LabelStyle As Skin.LabelStyle.Styles = Skin.LabelStyle.Styles.BODY
    Private _Underline As Boolean = False

    Public Property LabelStyle() As Skin.LabelStyle.Styles
        Get
            Return _LabelStyle
        End Get
        Set(ByVal Value As Skin.LabelStyle.Styles)
            _LabelStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Underline is read only during Paint, so a change shows on the next repaint.
    ''' </summary>
    Public Property Underline() As Boolean
        Get
            Return _Underline
        End Get
        Set(ByVal Value As Boolean)
            _Underline = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.BackColor = System.Drawing.Color.Transparent
    End Sub

    Private Sub LoadFontFromSkin()
        Try
            ' INFO also changes the back colour and the border; a style with no case leaves the
            ' font and colours as they were.
            Select Case Me.LabelStyle
                Case Skin.LabelStyle.Styles.H1
                    Me.Font = New Font(Skin.H1.Face, Skin.H1.FontSize, Skin.H1.FontStyle, System.Drawing.GraphicsUnit.Point)
                    Me.ForeColor = Skin.H1.ForeColor
                Case Skin.LabelStyle.Styles.H2
                    Me.Font = New Font(Skin.H2.Face, Skin.H2.FontSize, Skin.H2.FontStyle, System.Drawing.GraphicsUnit.Point)
                    Me.ForeColor = Skin.H2.ForeColor
                Case Skin.LabelStyle.Styles.H3
                    Me.Font = New Font(Skin.H3.Face, Skin.H3.FontSize, Skin.H3.FontStyle, System.Drawing.GraphicsUnit.Point)
                    Me.ForeColor = Skin.H3.ForeColor
                Case Skin.LabelStyle.Styles.BODY
                    Me.Font = New Font(Skin.Body.Face, Skin.Body.FontSize, Skin.Body.FontStyle, System.Drawing.GraphicsUnit.Point)
                    Me.ForeColor = Skin.Body.ForeColor
                Case Skin.LabelStyle.Styles.INFO
                    Me.Font = New Font(Skin.Info.Face, Skin.Info.FontSize, Skin.Info.FontStyle, System.Drawing.GraphicsUnit.Point)
                    Me.ForeColor = Skin.Info.ForeColor
                    Me.BackColor = System.Drawing.SystemColors.Info
                    Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                Case Else
            End Select
            ' The brush is built after ForeColor comes from the skin, so the underline uses the
            ' skin colour. The size check avoids the exception LinearGradientBrush raises on an
            ' empty rectangle.
            If Me.ClientRectangle.Height > 0 And Me.ClientRectangle.Width > 0 Then
                Me.UnderlineBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.ForeColor, Color.Transparent, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
            End If
        Catch ex As Exception
            ' On an error the failure is traced, and the label keeps whatever font and colours
            ' were already assigned.
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub BaseLabel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try


            If Not FontSet Then
                LoadFontFromSkin()
                FontSet = True
            End If

            If Me.Underline Then
                If Me.UnderlineBrush IsNot Nothing Then
                    ' The underline covers the bottom pixel row across the full width; for a
                    ' 100×20 label the rectangle is (0, 19, 100, 1).
                    e.Graphics.FillRectangle(Me.UnderlineBrush, New Rectangle(0, Me.Height - 1, Me.Width, 1))
                End If
            End If
        Catch : End Try
    End Sub

    Private Sub BaseLabel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            If Me.ClientRectangle.Height > 0 And Me.ClientRectangle.Width > 0 Then
                ' The old brush is disposed before it is replaced, so its GDI+ resources are not
                ' left to the finalizer.
                If Me.UnderlineBrush IsNot Nothing Then Me.UnderlineBrush.Dispose()
                ' The brush takes the ForeColor at this moment, so a Resize before the first Paint
                ' uses the pre-skin colour until LoadFontFromSkin rebuilds the brush.
                Me.UnderlineBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.ForeColor, Color.Transparent, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
            End If
        Catch : End Try
    End Sub

    Private Sub BaseLabel_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Me.UnderlineBrush IsNot Nothing Then
            Me.UnderlineBrush.Dispose()
            Me.UnderlineBrush = Nothing
        End If
    End Sub
End Class
