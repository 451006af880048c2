' A base form that paints its own background and fades itself in and out. The fades run on worker
' threads, which change opacity in steps of 0.1 every 50 ms. Each step is passed to the UI thread
' through Invoke with a delegate cached in a field. FadeIn shows the form at opacity 0 and raises
' it toward MaxOpacity. FadeOut sets CancelFadeIn so that a running fade-in stops, then lowers the
' opacity and can close the form at the end. The Load handler points the help provider at
' TrustManager.chm in the application's Help folder.
Imports System.Windows.Forms
Imports SydaRa
Imports System.Threading

Public Class BaseForm
    Private Delegate Sub CloseDelegate()
    Private Delegate Sub SetOpacityDelegate(ByVal NewOpacity As Double)
    ''' <summary>
    ''' These delegates are built once and reused on every fade step, because Opacity, Refresh and
    ''' Close have to run on the form's own thread.
    ''' </summary>
    Private SetOpacityMarshaller As SetOpacityDelegate = New SetOpacityDelegate(AddressOf SetOpacity)
    Private CloseMarshaller As CloseDelegate = New CloseDelegate(AddressOf Close)
    ''' <summary>
    ''' The UI thread writes this flag and the fade-in loop reads it before each step, so a FadeOut
    ''' stops a fade-in that is still running.
    ''' </summary>
    Private CancelFadeIn As Boolean
    Private CloseOnFadeOutComplete As Boolean
    Private _SystemWorking As Boolean
    Private FadeOutThread As System.Threading.Thread = Nothing
    ''' <summary>
    ''' Subclasses can clear this flag to fill the background with BackColor instead of the
    ''' gradient.
    ''' </summary>
    Protected GradientBackground As Boolean = True
    ''' <summary>
    ''' These bounds limit the fades: a fade-in stops at MaxOpacity, and a fade-out keeps stepping
    ''' while the opacity is at or above MinOpacity.
    ''' </summary>
    Private _MinOpacity As Double = 0
    Private _MaxOpacity As Double = 1
    Private IsDisposing As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
    End Sub

    Protected Property SystemWorking(Optional ByVal Message As String = "") As Boolean
        Get
            Return _SystemWorking
        End Get
        Set(ByVal Value As Boolean)
            _SystemWorking = Value
        End Set
    End Property

    Public Property MinOpacity() As Double
        Get
            Return _MinOpacity
        End Get
        Set(ByVal Value As Double)
            _MinOpacity = Value
        End Set
    End Property

    Public Property MaxOpacity() As Double
        Get
            Return _MaxOpacity
        End Get
        Set(ByVal Value As Double)
            _MaxOpacity = Value
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Try

            ' The LinearGradientBrush constructor throws on an empty rectangle, so a zero-width or
            ' zero-height client area is not painted.
            If Not (Me.ClientRectangle.Height > 0 And Me.ClientRectangle.Width > 0) Then Exit Sub

            ' A background image wins over both fills and is drawn unscaled at the top-left
            ' corner.
            If Me.BackgroundImage IsNot Nothing Then
                pevent.Graphics.DrawImage(Me.BackgroundImage, New System.Drawing.PointF(0, 0))
                Exit Sub
            End If
            If GradientBackground Then
                Dim myBrush As New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Color.White, Color.Gainsboro, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
                pevent.Graphics.FillRectangle(myBrush, Me.ClientRectangle)
                myBrush.Dispose()
            Else
                Dim myBrush As New SolidBrush(Me.BackColor)
                pevent.Graphics.FillRectangle(myBrush, Me.ClientRectangle)
                myBrush.Dispose()
            End If
        Catch : End Try
    End Sub

    Public Sub FadeIn()
        If IsDisposing Then Exit Sub
        If Me.IsDisposed Then Exit Sub
        Me.CancelFadeIn = False
        ' The opacity is 0 before Show, so the form appears invisible and the worker thread brings
        ' it in.
        Me.Opacity = 0
        Me.Show()
        Dim TmpThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Me._FadeIn))
        TmpThread.Name = "Fade In Thread"
        TmpThread.Start()
    End Sub

    Private Sub _FadeIn()
        If IsDisposing Then Exit Sub
        If Me.IsDisposed Then Exit Sub
        Try
            Dim tStart As Double = Me.Opacity
            ' The worker stops on MaxOpacity, on disposal or on a cancel. With MaxOpacity 1 it
            ' sends 0.1, 0.2 … 1.0, ten steps over about half a second; with 0.95, Math.Min clamps
            ' the last step from 0.9 to 0.95.
            While tStart < Me.MaxOpacity And Not Me.IsDisposed And Not Me.CancelFadeIn
                tStart = Math.Min(tStart + 0.1, Me.MaxOpacity)
                ' Invoke blocks the worker until the UI thread has applied the value; if the
                ' form's handle is gone, Invoke throws and the empty Catch ends the fade.
                Me.Invoke(Me.SetOpacityMarshaller, New Object() {tStart})
                System.Threading.Thread.Sleep(50)
            End While
        Catch : End Try
    End Sub

    Private Sub SetOpacity(ByVal NewOpacity As Double)
        If IsDisposing Then Exit Sub
        If Me.IsDisposed Then Exit Sub
        Me.Opacity = NewOpacity
        ' Refresh repaints at once, so each step shows without waiting for the message loop.
        Me.Refresh()
    End Sub

    Public Sub FadeOut(Optional ByVal CloseOnComplete As Boolean = False)
        If IsDisposing Then Exit Sub
        If Me.IsDisposed Then Exit Sub
        Me.CancelFadeIn = True
        Me.CloseOnFadeOutComplete = CloseOnComplete
        Me.FadeOutThread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Me._FadeOut))
        Me.FadeOutThread.Name = "Fade Out Thread"
        FadeOutThread.Start()
    End Sub

    Private Sub _FadeOut()
        Try
            Dim tStart As Double = Me.Opacity
            ' Each pass lowers the value by 0.1 and sleeps 50 ms, with no clamp to MinOpacity.
            While tStart >= Me.MinOpacity And Not IsDisposing
                tStart -= 0.1
                Me.Invoke(Me.SetOpacityMarshaller, New Object() {tStart})
                System.Threading.Thread.Sleep(50)
            End While
        Catch : End Try
        Try
            ' The close happens only after the loop has ended, and it goes through Invoke because
            ' Close must run on the UI thread.
            If Me.CloseOnFadeOutComplete Then
                If Me.CloseMarshaller Is Nothing Then
                Else
                    Me.Invoke(Me.CloseMarshaller)
                End If
            End If
        Catch : End Try
    End Sub

#Region "Help File"

    Private Sub BaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TmpPath As String
        ' A failure to find the help folder is only traced, so the form still loads without help.
        Try
            Dim di As System.IO.DirectoryInfo
            di = TrustsDB.[Global].GetApplicationPath("Help")
            TmpPath = System.IO.Path.Combine(di.FullName, "TrustManager.chm")
            Me.HelpProvider1.HelpNamespace = TmpPath
        Catch ex As System.Exception
            Trace.WriteLine("The help file could not be found at '" & TmpPath & "': " & ex.ToString)
        End Try
    End Sub

#End Region

End Class
