Imports SydaRa.DB.Custom_Selections
Imports TrustReports.CustomReports

Namespace CustomReports
Public Class BindingsList
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' This is set while the selection is changed from code, so SelectionChanged is raised only for
    ''' user changes.
    ''' </summary>
    Dim SuppressItemChangeEvent As Boolean = False

    Dim ExampleTrust As DataRow
    Dim ExampleClient1, ExampleGifting, ExampleClient2 As DataRow

    Public Event SelectionChanged(ByVal Obj As BindingsList, ByVal SelectedMethod As String)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub BindData(ByVal Type As DatabaseParser.BindingTypes)
        '==================================================================
        'PURPOSE: Determines whether to fill the bindings list, and then does so
        'PARAMETERS: Type - which bindings to show, eg. all, client info etc
        'RETURNS: N/A
        '==================================================================
        LstBindings.ColumnTypes(0) = SydaRa.Forms.Controls.ListView.ColumnType.TextReadOnly
        LstBindings.ColumnTypes(1) = SydaRa.Forms.Controls.ListView.ColumnType.TextReadOnly
        LstBindings.ColumnTypes(2) = SydaRa.Forms.Controls.ListView.ColumnType.TextReadOnly

        ' The list is filled only once. Later calls with a different Type keep the first set of
        ' bindings.
        If LstBindings.Items.Count = 0 Then
            Try
                BindBindings(Type)
            Catch ex As Exception
                MsgBox("The available bindings could not be loaded. Please contact SydaRa Software", , "Trust Manager")
            End Try
        End If
    End Sub

    Public Sub SetExamples(ByVal DBParser As DatabaseParser)
        '==================================================================
        'PURPOSE: Binds each binding to its example
        'PARAMETERS: DBParser - the parser that supplies the example values
        'RETURNS: N/A
        '==================================================================

        'This routine sets the values on the list of bindings for the user to see, 
        'and to select from to add to the custom template
        Try
            Cursor.Current = Cursors.WaitCursor

            SetBindingExamples(DBParser)
        Catch ex As Exception
            MsgBox("The examples for this Trust could not be loaded: " & ex.Message, , "Document Manager")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Sub SetBindingExamples(ByVal DBParser As DatabaseParser)
        '==================================================================
        'PURPOSE: Binds each binding to its example
        'PARAMETERS: DBParser - the parser that supplies the example values
        'RETURNS: N/A
        '==================================================================
        Dim lvItem As ListViewItem
        Dim MethodName, Example As String
        ' Each Tag holds the parser method name stored by BindBindings. A failure on one item
        ' leaves its example blank and moves on to the next.
        For Each lvItem In LstBindings.Items
            MethodName = SydaRa.Conversion.ToText(lvItem.Tag)
            Try
                Example = DBParser.ReflectMember(MethodName)
                ' Line breaks are replaced so a multi-line value stays on one row.
                lvItem.SubItems(2).Text = Example.Replace(vbNewLine, " [new line] ")
            Catch ex As Exception
                Dim stop1 As String = ex.ToString
            End Try
        Next
    End Sub

    Public Sub ClearSelection()
        ' Finally resets the flag even if clearing throws, so events are not left switched off.
        SuppressItemChangeEvent = True
        Try
            If LstBindings.SelectedItems.Count > 0 Then LstBindings.SelectedItems.Clear()
        Finally
            SuppressItemChangeEvent = False
        End Try
    End Sub

    Public Function GetSelectedMethod() As String
        ' MultiSelect is off, so at most one item is selected. When none is selected, the result
        ' is an empty string.
        If LstBindings.SelectedItems.Count = 1 Then Return SydaRa.Conversion.ToText(LstBindings.SelectedItems(0).Tag)
        Return ""
    End Function

    Public Function SelectItem(ByVal MethodName As String) As Boolean
        ' Neither the clearing nor the new selection raises SelectionChanged. Only the first item
        ' whose Tag matches is selected, and the Return inside Try still runs Finally.
        ClearSelection()
        SuppressItemChangeEvent = True
        Try
            Dim lvItem As ListViewItem
            For Each lvItem In LstBindings.Items
                Dim ItemMethodName As String = SydaRa.Conversion.ToText(lvItem.Tag)
                If ItemMethodName = MethodName Then
                    lvItem.Selected = True
                    LstBindings.EnsureVisible(LstBindings.Items.IndexOf(lvItem))
                    Return True
                End If
            Next
            Return False
        Finally
            SuppressItemChangeEvent = False
        End Try
    End Function

    Private Sub BindBindings(ByVal Type As DatabaseParser.BindingTypes)
        '==================================================================
        'PURPOSE: BindBindings
        'PARAMETERS: Type - which bindings to show
        'RETURNS: N/A
        '==================================================================
        'THIS routine binds the available "bindings"(no translation or strings will
        'be used...the actual binding name for the DBParser object will be 
        'stored as the hidden value for the item. i.e FirstName, Address1, etc.

        'bind the bindings to the lvbindings using the information in fielddescription. ShortName, Description, Type
        'from the DBParser object...reflection will be used to find the bindings and fielddescriptions using custom attributes.
        'this list will be seperated into groups, based on applicable type. so when a user adds a gifting
        'trust, or a client trust, the ability to use client information or non-client information will
        'be determined by reflection on the type of binding applicable to that binding.

        LstBindings.Items.Clear()

        Try
            Dim DBParser As Type
            Dim MI As System.Reflection.MethodInfo

            Cursor.Current = Cursors.WaitCursor

            DBParser = GetType(TrustReports.CustomReports.DatabaseParser)
            For Each MI In DBParser.GetMethods
                ' Only public methods marked with FieldDescriptionAttribute become bindings, and
                ' the first such attribute on a method is used.
                If MI.GetCustomAttributes(GetType(TrustReports.CustomReports.DatabaseParser.FieldDescriptionAttribute), True).Length > 0 Then
                    Dim FD As TrustReports.CustomReports.DatabaseParser.FieldDescriptionAttribute
                    FD = MI.GetCustomAttributes(GetType(TrustReports.CustomReports.DatabaseParser.FieldDescriptionAttribute), True)(0)
                    ' Type 0 shows every binding. Otherwise a binding shows when its flags hold
                    ' all of Type's flags, and Type 1 also shows bindings flagged 2 or 4. With
                    ' Type 1, flags 4 pass; with Type 3, flags 2 fail, since 2 And 3 = 2.
                    If ((FD.BindingType And Type) = Type) Or Type = CType(0, TrustReports.CustomReports.DatabaseParser.BindingTypes) Or (Type = CType(1, TrustReports.CustomReports.DatabaseParser.BindingTypes) And (FD.BindingType And 2) = 2) Or (Type = CType(1, TrustReports.CustomReports.DatabaseParser.BindingTypes) And (FD.BindingType And 4) = 4) Then
                        Dim LVItem As New ListViewItem(FD.ShortName)
                        LVItem.SubItems.Add(FD.Description)
                        LVItem.SubItems.Add("")
                        ' The method name, not the display text, is the value read back by
                        ' SetBindingExamples, GetSelectedMethod and SelectItem.
                        LVItem.Tag = MI.Name
                        LstBindings.Items.Add(LVItem)
                    End If
                End If
            Next


            LstBindings.Sort(0)
        Catch ex As Exception
            MsgBox("Your bindings could not be loaded: " & ex.Message, , "Trust Manager")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub LstBindings_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstBindings.SelectedIndexChanged
        If Not SuppressItemChangeEvent Then
            Dim MethodName As String = ""
            ' Listeners get an empty name when the selection is cleared.
            If LstBindings.SelectedItems.Count = 1 Then MethodName = SydaRa.Conversion.ToText(LstBindings.SelectedItems(0).Tag)
            RaiseEvent SelectionChanged(Me, MethodName)
        End If
    End Sub
End Class
End Namespace
