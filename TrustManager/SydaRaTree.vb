' Stacks TreeItem controls vertically inside this control and tracks the Y position and order
' index that the next item will get. AddItem places, sizes and wires each item. The resize and
' delete handlers then shift every later item by the change in height so the stack has no gaps.
' RemoveItems empties the control and resets both counters, so adding starts again at the top.
Option Explicit On
Option Strict On
Imports SydaRa.Forms
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Forms

Public Class SydaRaTree

    ''' <summary>
    ''' Grows by Height + ItemSpacing on each add, so items 20 and 30 pixels high get tops 0 and 24
    ''' and leave this at 58.
    ''' </summary>
    Private TopOfNextItem As Integer = 0
    ''' <summary>
    ''' Order key for each added item; resize and delete move only items whose index is greater than
    ''' the changed one.
    ''' </summary>
    Private NextVerticalIndex As Integer = 0

    Public CurrentItem As TreeItem

    ''' <summary>
    ''' Shared, so a change applies to every tree for items added, resized or deleted after it.
    ''' </summary>
    Public Shared ItemSpacing As Integer = 4

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Public Sub AddItem(ByVal Item As TreeItem)

        Item.ParentItem = Nothing
        Item.SetToolTip(Me.ToolTip1)
        Item.Top = TopOfNextItem
        Item.VerticalIndex = NextVerticalIndex
        Item.ParentTree = Me
        Item.Width = Me.Width - 5
        Item.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right

        NextVerticalIndex = NextVerticalIndex + 1

        AddHandler Item.ItemResized, AddressOf OnItemResize
        AddHandler Item.RequestDelete, AddressOf OnRequestDelete


        Me.Controls.Add(Item)

        TopOfNextItem += (Item.Height + ItemSpacing)

    End Sub

    Public Function NewItem(ByVal Name As String, ByVal Tag As Object, ByVal Style As Skin.LabelStyle.Styles, ByVal Underline As Boolean) As TreeItem

        Dim itmRet As TreeItem

        itmRet = New TreeItem(Name, Tag, Style, Underline)
        itmRet.ParentTree = Me

        Return itmRet

    End Function


    Public Sub RemoveItems()

        ' Copied to an array first because the collection is cleared before the items are
        ' disposed; handlers are unhooked so no disposed item keeps a link back to this tree.
        Dim Items(Me.Controls.Count - 1) As Control
        Me.Controls.CopyTo(Items, 0)
        Me.Controls.Clear()
        For Each C As Control In Items
            Dim Removed As TreeItem = TryCast(C, TreeItem)
            If Removed IsNot Nothing Then
                RemoveHandler Removed.ItemResized, AddressOf OnItemResize
                RemoveHandler Removed.RequestDelete, AddressOf OnRequestDelete
            End If
            C.Dispose()
        Next
        TopOfNextItem = 0
        NextVerticalIndex = 0

    End Sub

    Public Function GetItems() As Windows.Forms.Control.ControlCollection

        Return Me.Controls

    End Function

    Public Function GetItem(ByVal Tag As Integer, Optional ByVal RecursiveSearch As Boolean = False) As TreeItem

        ' Each top-level item is checked, then its descendants when RecursiveSearch is set, before
        ' moving on; Nothing comes back when no Tag matches.
        For Each I As TreeItem In Me.Controls

            If SydaRa.Conversion.ToInteger(I.Tag) = Tag Then

                Return I

            ElseIf RecursiveSearch Then

                Dim temp As TreeItem = I.GetItem(Tag, RecursiveSearch)

                If Not temp Is Nothing Then

                    Return temp

                End If

            End If

        Next

    End Function


    Public Sub OnItemResize(ByVal Item As TreeItem, ByVal Delta As Integer)


        ' ReSort

        For Each Obj As TreeItem In Me.Controls
            ' A change of +10 on the item at index 1 moves items 2 and later down 10 pixels, and
            ' the next free position moves with them.
            If Obj.VerticalIndex > Item.VerticalIndex Then
                Obj.Top += Delta
            End If
        Next

        TopOfNextItem += Delta

    End Sub

    Private Sub OnRequestDelete(ByVal Item As TreeItem)

        ' Height plus the spacing gap, negated, so a 20-pixel item gives -24; indexes are not
        ' renumbered, since only their order is compared.
        Dim Delta As Integer = -(Item.Height + ItemSpacing)

        For Each I0 As TreeItem In Me.Controls

            If I0.VerticalIndex > Item.VerticalIndex Then
                I0.Top += Delta
            End If

        Next

        TopOfNextItem += Delta

        ' Disposing the control also removes it from Me.Controls.
        Item.Dispose()

    End Sub

End Class
