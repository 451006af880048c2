' A single day cell in a calendar grid that shows its date and text over a gradient background and
' a border. The Text setter and Resize handler rebuild the background brush for the current size,
' while BindData sets the date label, the hover brush and the border pen. Mouse-over on the labels
' swaps CurrentBrush between the normal and hover brushes, and OnPaint draws whichever is current.
' Dropping a notification tree item moves that item's stored date to this day and refreshes the
' day it came from through ParentCalendar.
Imports SydaRa.Extensions
Imports System.Drawing.Drawing2D


Public Class CalendarItemControl
    Inherits TrustManager.BaseControl

    Public Event CalendarItemClick(ByVal C As CalendarItemControl)

    Private BGBrush As LinearGradientBrush
    Private BGBrushOver As LinearGradientBrush
    ''' <summary>
    ''' BGBrush is still Nothing when this initializer runs, so nothing is filled until the Text
    ''' setter or a resize assigns a brush.
    ''' </summary>
    Private CurrentBrush As Brush = BGBrush
    Private BorderPen As Pen

    Public ParentCalendar As CalendarControl

    ''' <summary>
    ''' Holds the day this cell represents; BindData compares its date part with the current date to
    ''' choose the border colour.
    ''' </summary>
    Private _Today As Date = Date.Now
    Public Property [Today]() As DateTime
        Get
            Return _Today
        End Get
        Set(ByVal Value As DateTime)
            _Today = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides storing the text, the setter rebuilds the background for the current client size:
    ''' Silver when text is present, Gainsboro when empty. The size check skips the rebuild while
    ''' the control has zero width or height.
    ''' </summary>
    Public Overrides Property [Text]() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
            LblInfo.Text = Value
            Try
                If ClientRectangle.Height > 0 And ClientRectangle.Width > 0 Then
                    If Value <> "" Then
                        BGBrush = New LinearGradientBrush(ClientRectangle, Color.White, Color.Silver, LinearGradientMode.ForwardDiagonal)
                    Else
                        BGBrush = New LinearGradientBrush(ClientRectangle, Color.White, Color.Gainsboro, LinearGradientMode.ForwardDiagonal)
                    End If
                    CurrentBrush = BGBrush
                    Refresh()
                End If
            Catch ex As Exception
                Trace.WriteLine(ex.ToString)
            End Try
        End Set
    End Property

    Public Sub New()

        ' This call is required for the Windows Form Designer.
        InitializeComponent()

        AllowDrop = True
        LblDate.AllowDrop = True
        LblInfo.AllowDrop = True
    End Sub

    Private Sub CalendarItemControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BindData()
    End Sub

    ''' <summary>
    ''' Must run after Today is set, because the date label, the hover brush and the border all
    ''' derive from it; a cell for the current day gets a 3-pixel red border, any other day light
    ''' gray.
    ''' </summary>
    Private Sub BindData()
        Try
            LblDate.Text = [Today].ToString("d MMM yyyy")
            If ClientRectangle.Height > 0 And ClientRectangle.Width > 0 Then
                BGBrushOver = New LinearGradientBrush(ClientRectangle, Color.White, Color.LightGray, LinearGradientMode.ForwardDiagonal)
            End If
            If Today.Date = Date.Now.Date Then
                BorderPen = New Pen(Color.Red, 3)
            Else
                BorderPen = New Pen(Color.LightGray, 3)
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub CalendarItemControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ' Reassigning Text re-runs the setter so the normal background matches the new size.
            ' The hover brush rebuilt below uses Silver, not the LightGray chosen in BindData.
            Text = Text
            If ClientRectangle.Height > 0 And ClientRectangle.Width > 0 Then
                BGBrushOver = New LinearGradientBrush(ClientRectangle, Color.White, Color.Silver, LinearGradientMode.ForwardDiagonal)
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Fills with the current brush and then draws the border on top; either step is skipped while
    ''' its brush or pen is still Nothing.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        If Not ClientRectangle.IsEmpty Then
            If Not CurrentBrush Is Nothing Then
                pevent.Graphics.FillRectangle(CurrentBrush, ClientRectangle)
            End If
            If Not BorderPen Is Nothing Then
                pevent.Graphics.DrawRectangle(BorderPen, ClientRectangle)
            End If
        End If
    End Sub

    Private Sub CalendarItemControl_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDate.MouseEnter, LblInfo.MouseEnter
        CurrentBrush = BGBrushOver
        Refresh()
    End Sub

    Private Sub CalendarItemControl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDate.MouseLeave, LblInfo.MouseLeave
        CurrentBrush = BGBrush
        Refresh()
    End Sub

    ''' <summary>
    ''' Only clicks on the two labels raise CalendarItemClick, not clicks on the control's own
    ''' surface.
    ''' </summary>
    Private Sub Me_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblInfo.Click, LblDate.Click
        RaiseEvent CalendarItemClick(Me)
    End Sub

    Private Sub CalendarItemControl_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LblDate.DragEnter, LblInfo.DragEnter, MyBase.DragEnter
        Try
            If e.Data.GetDataPresent(GetType(TreeItem)) Then
                Dim Item As TreeItem = CType(e.Data.GetData(GetType(TreeItem)), TreeItem)
                ' A tree item that is not a notification returns here without setting e.Effect.
                If Item.ImageType <> TreeItem.TreeImageTypes.Notification Then
                    Return
                End If
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CalendarItemControl_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LblDate.DragDrop, LblInfo.DragDrop, MyBase.DragDrop
        Dim OldDate As Date
        Try
            If e.Data.GetDataPresent(GetType(TreeItem)) Then
                Dim Item As TreeItem = CType(e.Data.GetData(GetType(TreeItem)), TreeItem)
                If Item.ImageType <> TreeItem.TreeImageTypes.Notification Then
                    Return
                End If
                ' The notification's database ID is carried in the tree item's Tag.
                Dim CalendarItemID As Integer = SydaRa.Conversion.ToInteger(Item.Tag)
                Try
                    Database.OpenConnection()
                    Dim dt As DataTable = TrustsDB.CalendarDB.GetItem(Database, CalendarItemID)
                    ' The old date must be read before UpdateItem overwrites it, since it is
                    ' needed afterwards to refresh the day the item left.
                    OldDate = SydaRa.Conversion.ToDate(dt.Rows(0)("WhenOccurs")).Date
                    TrustsDB.CalendarDB.UpdateItem(Database, CalendarItemID, Today)
                Finally
                    Database.CloseConnection()
                End Try

                ' After the move this cell is reset to the calendar's default text and rebound,
                ' the item leaves the tree, and the source day is redrawn.
                Text = CalendarControl.DEFAULT_TEXT
                BindData()
                Item.RemoveFromTree()

                ParentCalendar.RefreshDay(OldDate, False)
            End If
        Catch ex As Exception
            MessageBox.ShowMessage("Could not move item", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub MINew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MINew.Click
        Dim N As AddNotificationForm = Nothing
        Try
            N = New AddNotificationForm
            N.WhenOccurs = [Today]
            N.ShowDialog(Me)
            ' Refreshes this day after the dialog closes, whatever the user chose in it; the form
            ' is disposed in Finally even if the refresh throws.
            ParentCalendar.RefreshDay([Today], False)
        Catch ex As Exception
            MessageBox.ShowMessage("Your notification was saved, but could not be rebound", MessageBox.Buttons.Yes, ex)
        Finally
            If N IsNot Nothing Then
                N.Dispose()
            End If
        End Try
    End Sub

End Class
