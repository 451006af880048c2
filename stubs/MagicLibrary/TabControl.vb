' Stand-in for the Crownwood Magic tab controls (Crownwood.Magic.Controls.TabControl and TabPage),
' built over the Windows Forms TabControl and TabPage. It has only the members Trust Manager uses;
' the Magic look options are kept as plain properties and, apart from PositionTop, change nothing.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Crownwood.Magic.Controls

    Public Class TabControl
        Inherits System.Windows.Forms.TabControl

        ''' <summary>When the tab strip is shown. The program uses only ShowAlways.</summary>
        Public Enum HideTabsModes
            ShowAlways
        End Enum

        ''' <summary>The Magic drawing style. The program uses only MultiDocument.</summary>
        Public Enum VisualAppearance
            MultiDocument
        End Enum

        Private ReadOnly _tabPages As TabPageCollection
        ' The designers set SelectedIndex and SelectedTab before TabPages.AddRange: the selected
        ' page is kept here and selected when it is added.
        Private _pendingTab As TabPage

        Public Sub New()
            _tabPages = New TabPageCollection(Me)
        End Sub

        ''' <summary>The pages, typed as the stand-in's TabPage.</summary>
        Public Shadows ReadOnly Property TabPages As TabPageCollection
            Get
                Return _tabPages
            End Get
        End Property

        Public Shadows Property SelectedTab As TabPage
            Get
                Return TryCast(MyBase.SelectedTab, TabPage)
            End Get
            Set(ByVal value As TabPage)
                If value IsNot Nothing AndAlso Not MyBase.TabPages.Contains(value) Then
                    _pendingTab = value
                Else
                    _pendingTab = Nothing
                    MyBase.SelectedTab = value
                End If
            End Set
        End Property

        Public Shadows Property SelectedIndex As Integer
            Get
                Return MyBase.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                If value < MyBase.TabPages.Count Then MyBase.SelectedIndex = value
            End Set
        End Property

        Public Property HideTabsMode As HideTabsModes = HideTabsModes.ShowAlways

        ''' <summary>Shadows the Windows Forms TabAppearance property; it changes nothing.</summary>
        Public Shadows Property Appearance As VisualAppearance = VisualAppearance.MultiDocument

        Public Property IDEPixelBorder As Boolean = True
        Public Property ShowArrows As Boolean = True
        Public Property ShowClose As Boolean = True
        Public Property BoldSelectedPage As Boolean

        ''' <summary>True puts the tabs at the top, False at the bottom.</summary>
        Public Property PositionTop As Boolean
            Get
                Return Alignment <> TabAlignment.Bottom
            End Get
            Set(ByVal value As Boolean)
                Alignment = If(value, TabAlignment.Top, TabAlignment.Bottom)
            End Set
        End Property

        ' The Windows Forms TabControl ignores BackColor; the Magic one showed it, and its pages take
        ' it from here unless they set their own.
        Private _backColor As Color = Color.Empty
        Public Overrides Property BackColor As Color
            Get
                Return If(_backColor.IsEmpty, MyBase.BackColor, _backColor)
            End Get
            Set(ByVal value As Color)
                If value = _backColor Then Return
                _backColor = value
                OnBackColorChanged(EventArgs.Empty)
            End Set
        End Property

        ' Mono lays the pages out while it scales the tab control and then scales the pages'
        ' children again, so anchored children moved twice; the pages wait until all is scaled.
        Protected Overrides Sub ScaleCore(ByVal dx As Single, ByVal dy As Single)
            For Each page As System.Windows.Forms.TabPage In MyBase.TabPages
                page.SuspendLayout()
            Next
            MyBase.ScaleCore(dx, dy)
            For Each page As System.Windows.Forms.TabPage In MyBase.TabPages
                page.ResumeLayout()
            Next
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If _pendingTab IsNot Nothing AndAlso e.Control Is _pendingTab Then
                _pendingTab = Nothing
                MyBase.SelectedTab = DirectCast(e.Control, TabPage)
            End If
        End Sub

        ''' <summary>The Windows Forms page collection with its items typed as the stand-in's TabPage.</summary>
        Public Shadows Class TabPageCollection
            Inherits System.Windows.Forms.TabControl.TabPageCollection

            Public Sub New(ByVal owner As TabControl)
                MyBase.New(owner)
            End Sub

            Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As TabPage
                Get
                    Return DirectCast(MyBase.Item(index), TabPage)
                End Get
            End Property
        End Class
    End Class

    Public Class TabPage
        Inherits System.Windows.Forms.TabPage

        ''' <summary>The text on the tab.</summary>
        Public Property Title As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        ''' <summary>Whether this is its TabControl's selected page. Setting True selects it (a
        ''' TabControl always has one page selected, so False changes nothing).</summary>
        Public Property Selected As Boolean
            Get
                Dim owner As System.Windows.Forms.TabControl = TryCast(Parent, System.Windows.Forms.TabControl)
                Return owner IsNot Nothing AndAlso owner.SelectedTab Is Me
            End Get
            Set(ByVal value As Boolean)
                Dim owner As System.Windows.Forms.TabControl = TryCast(Parent, System.Windows.Forms.TabControl)
                If value AndAlso owner IsNot Nothing Then owner.SelectedTab = Me
            End Set
        End Property
    End Class

End Namespace
