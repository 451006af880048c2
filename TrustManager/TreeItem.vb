' Shows one tree node, with a label, an icon and a panel of child nodes, and tells its owner about
' clicks, double clicks, resizes and delete requests through events. AddItem stacks children in
' PnlSubItems using TopOfNextItem and grows this item's height. It then raises ItemResized so the
' owner can shift the items below. ParentTree must be set before the label is clicked and before
' children are added, because both read it. The icon rests in grayscale and shows its original
' colours while the pointer is over the label or icon.
Option Explicit On
Option Infer Off
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports SydaRa.Forms
Imports TrustsDB

Public Class TreeItem

    Public Event ItemClick(ByVal sender As TreeItem, ByVal e As System.EventArgs)
    Public Event ItemDoubleClick(ByVal sender As TreeItem, ByVal e As System.EventArgs)
    Public Event ItemResized(ByVal sender As TreeItem, ByVal VerticalDelta As Integer)
    Public Event RequestDelete(ByVal sender As TreeItem)

    Public State As TreeItemStates = TreeItemStates.Closed
    Public ParentItem As TreeItem
    Private TopOfNextItem As Integer

    Public VerticalIndex As Integer


    Public ParentTree As SydaRaTree

    Private UpIcon As Image
    Private DownIcon As Image

    Public ReadOnly Property ItemCount() As Integer
        Get
            ' Counts direct children only, not grandchildren.
            Return Me.PnlSubItems.Controls.Count
        End Get
    End Property

    Public Enum TreeItemStates
        Open
        Closed
    End Enum

    Enum TreeImageTypes
        Customer
        Trust
        Node
        Notification
    End Enum

    Private _ImageType As TreeImageTypes = TreeImageTypes.Node
    Public Property ImageType() As TreeImageTypes
        Get
            Return _ImageType
        End Get
        Set(ByVal value As TreeImageTypes)
            _ImageType = value
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' Keeps the visible label in step with the control's own Text.
            MyBase.Text = value
            Me.LblText.Text = value
        End Set
    End Property

    Public Sub New(ByVal Text As String, ByVal Tag As Object)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Text = Text
        Me.Tag = Tag

    End Sub

    Public Sub New(ByVal Text As String, ByVal Tag As Object, ByVal LblStyle As Skin.LabelStyle.Styles, ByVal Underline As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Text = Text
        Me.Tag = Tag
        ' These are applied after Text is set, so the label already holds its caption when styled.
        Me.LblText.Underline = Underline
        Me.LblText.LabelStyle = LblStyle

    End Sub

    Private Sub TreeItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The designer image becomes the hover image, and a grayscale copy becomes the resting
            ' one. Any failure is ignored, and the icon keeps whatever image it had.
            Me.DownIcon = Me.PBIcon.Image
            Me.UpIcon = TrustsDB.ImageDB.CreateGrayScale(Me.DownIcon)
            Me.PBIcon.Image = Me.UpIcon
        Catch
        End Try
    End Sub

    Public Sub RemoveFromTree()
        ' Deletion is left to whoever handles RequestDelete; nothing is removed here.
        RaiseEvent RequestDelete(Me)
    End Sub

    Public Sub AddItem(ByVal Item As TreeItem)
        ' Each child takes its height plus the tree spacing. With Height 20 and ItemSpacing 2, the
        ' first child sits at Top 0, the next at 22, and this item grows by 22.
        Dim iHT As Integer = Item.Height + SydaRaTree.ItemSpacing
        Item.ParentItem = Me
        Item.Top = Me.TopOfNextItem
        Me.PnlSubItems.Controls.Add(Item)
        Me.TopOfNextItem += iHT
        ' The child gets this item's ParentTree as it stands now, so it must already be set.
        Item.ParentTree = Me.ParentTree
        Me.Height += iHT
        RaiseEvent ItemResized(Me, iHT)

    End Sub

    ''' <summary>
    ''' Searches depth first: a non-matching child is searched fully before its next sibling is
    ''' checked. Returns Nothing when no tag matches.
    ''' </summary>
    Public Function GetItem(ByVal Tag As Integer, Optional ByVal RecursiveSearch As Boolean = False) As TreeItem
        Dim Itm As TreeItem
        For Each Itm In Me.PnlSubItems.Controls
            If SydaRa.Conversion.ToInteger(Itm.Tag) = Tag Then
                Return Itm
            ElseIf RecursiveSearch Then
                Dim SUBItem As TreeItem = Itm.GetItem(Tag, RecursiveSearch)
                If Not SUBItem Is Nothing Then Return SUBItem
            End If
        Next

    End Function

    Public Sub RemoveItems()
        ' Shrinks by the panel's current height rather than by the summed spacing, and reports the
        ' same negative delta to listeners.
        Dim Offset As Integer = -(Me.PnlSubItems.Height)
        Me.PnlSubItems.Controls.Clear()
        ' Resetting this makes the next AddItem start again at the top of the panel.
        Me.TopOfNextItem = 0

        Me.Height += Offset
        RaiseEvent ItemResized(Me, Offset)

    End Sub

    Public Sub SetToolTip(ByVal TT As ToolTip)
        TT.SetToolTip(Me.LblText, Me.Text)
        TT.SetToolTip(Me.PBIcon, Me.Text)
        TT.SetToolTip(Me, Me.Text)

    End Sub

    ''' <summary>
    ''' Handles the label's MouseUp despite its name. A left release raises ItemClick; the label's
    ''' DoubleClick raises ItemDoubleClick. CurrentItem is set for any button, outside the Try, so
    ''' ParentTree must be set first.
    ''' </summary>
    Private Sub TreeItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblText.MouseUp
        Me.ParentTree.CurrentItem = Me
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                RaiseEvent ItemClick(Me, e)
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)

        End Try

    End Sub

    Private Sub PBIcon_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBIcon.MouseDown
        ' Fires on any mouse button and offers this item itself as the drag data for a move.
        DoDragDrop(Me, DragDropEffects.Move)
    End Sub

    Private Sub TreeItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblText.DoubleClick
        Me.ParentTree.CurrentItem = Me
        RaiseEvent ItemDoubleClick(Me, e)
    End Sub

    Private Sub TreeItem_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblText.MouseEnter, PBIcon.MouseEnter
        Me.PBIcon.Image = Me.DownIcon
    End Sub

    Private Sub TreeItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblText.MouseLeave, PBIcon.MouseLeave
        Me.PBIcon.Image = Me.UpIcon
    End Sub


End Class
