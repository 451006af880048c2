' Stand-in for Microsoft Word (Microsoft.Office.Interop.Word), which needs Word and COM and is not
' available here. Only the members the program calls are present. A document is a UTF-8 text
' file: paragraphs are lines, a table's rows are lines of tab-separated cells, and a bookmark
' stands as [[Name]] where it sits in the text. Fonts and alignment are kept in memory only.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Word

    Public Enum WdReplace
        wdReplaceNone = 0
        wdReplaceOne = 1
        wdReplaceAll = 2
    End Enum

    Public Enum WdParagraphAlignment
        wdAlignParagraphLeft = 0
        wdAlignParagraphCenter = 1
        wdAlignParagraphRight = 2
        wdAlignParagraphJustify = 3
    End Enum

    Public Class Application
        Public Visible As Boolean
        Public ReadOnly Documents As New Documents
        Public ReadOnly Property Selection() As Selection
            Get
                Return New Selection(Documents.ActiveDocument)
            End Get
        End Property
        ''' <summary>
        ''' Quit does nothing in this stub, while in Word it closes the Word application.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Documents
        Friend ActiveDocument As Document

        Public Function Add() As Document
            ' A document added here starts with no paragraphs, while a new Word document always
            ' holds one empty paragraph.
            ActiveDocument = New Document
            Return ActiveDocument
        End Function

        ''' <summary>
        ''' ConfirmConversions and ReadOnly are ignored in this stub; Word uses them to ask about
        ''' file conversion and to open the file read-only.
        ''' </summary>
        Public Function Open(ByVal FileName As Object, Optional ByVal ConfirmConversions As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing) As Document
            ActiveDocument = New Document
            For Each Line As String In File.ReadAllLines(CStr(FileName))
                ActiveDocument.Paragraphs.Add().Range.Text = Line
            Next
            Return ActiveDocument
        End Function
    End Class

    Public Class Document
        Friend ReadOnly Blocks As New List(Of Object)
        Public ReadOnly Paragraphs As New Paragraphs(Me)
        Public ReadOnly Tables As New Tables(Me)

        Public ReadOnly Property Bookmarks() As Bookmarks
            Get
                Return New Bookmarks(Me)
            End Get
        End Property

        Public Sub SaveAs(ByVal FileName As Object)
            Dim Lines As New List(Of String)
            For Each Block As Object In Blocks
                If TypeOf Block Is Paragraph Then
                    Lines.Add(DirectCast(Block, Paragraph).Text)
                Else
                    Lines.AddRange(DirectCast(Block, Table).RowLines())
                End If
            Next
            File.WriteAllLines(CStr(FileName), Lines.ToArray(), New System.Text.UTF8Encoding(False))
        End Sub

        ''' <summary>
        ''' Close does nothing in this stub, unlike Word, where it closes the document.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

    Public Class Paragraphs
        Implements IEnumerable
        Private ReadOnly Owner As Document

        Friend Sub New(ByVal Owner As Document)
            Me.Owner = Owner
        End Sub

        ''' <summary>Appends an empty paragraph at the end of the document.</summary>
        Public Function Add() As Paragraph
            Dim P As New Paragraph
            Owner.Blocks.Add(P)
            Return P
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Owner.Blocks.FindAll(Function(B) TypeOf B Is Paragraph).GetEnumerator()
        End Function
    End Class

    Public Class Paragraph
        Friend Text As String = ""
        Public Alignment As WdParagraphAlignment
        Public ReadOnly Range As Range

        Friend Sub New()
            Range = New Range(Function() Text, Sub(Value) Text = Value)
        End Sub
    End Class

    Public Class Range
        Private ReadOnly GetText As Func(Of String)
        Private ReadOnly SetText As Action(Of String)
        Public ReadOnly Font As New Font
        Public ReadOnly ParagraphFormat As New ParagraphFormat

        Friend Sub New(ByVal GetText As Func(Of String), ByVal SetText As Action(Of String))
            Me.GetText = GetText
            Me.SetText = SetText
        End Sub

        Public Property Text() As String
            Get
                Return GetText()
            End Get
            Set(ByVal Value As String)
                SetText(If(Value, ""))
            End Set
        End Property
    End Class

    Public Class Font
        Public Name As String = ""
        Public Size As Single
        Public Bold As Integer
    End Class

    Public Class ParagraphFormat
        Public Alignment As WdParagraphAlignment
    End Class

    Public Class Tables
        Private ReadOnly Owner As Document

        Friend Sub New(ByVal Owner As Document)
            Me.Owner = Owner
        End Sub

        ''' <summary>Puts a table of empty cells in place of the range's paragraph.</summary>
        Public Function Add(ByVal Range As Range, ByVal NumRows As Integer, ByVal NumColumns As Integer) As Table
            Dim T As New Table(NumRows, NumColumns)
            Dim At As Integer = Owner.Blocks.FindIndex(Function(B) TypeOf B Is Paragraph AndAlso DirectCast(B, Paragraph).Range Is Range)
            If At = -1 Then
                Owner.Blocks.Add(T)
            Else
                Owner.Blocks(At) = T
            End If
            Return T
        End Function
    End Class

    Public Class Table
        Private ReadOnly Cells(,) As Cell

        Friend Sub New(ByVal NumRows As Integer, ByVal NumColumns As Integer)
            ReDim Cells(NumRows - 1, NumColumns - 1)
            For R As Integer = 0 To NumRows - 1
                For C As Integer = 0 To NumColumns - 1
                    Cells(R, C) = New Cell
                Next
            Next
        End Sub

        ''' <summary>Rows and columns count from 1, as in Word.</summary>
        Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Cell
            Return Cells(Row - 1, Column - 1)
        End Function

        Friend Function RowLines() As List(Of String)
            Dim Lines As New List(Of String)
            For R As Integer = 0 To Cells.GetLength(0) - 1
                Dim Row As New List(Of String)
                For C As Integer = 0 To Cells.GetLength(1) - 1
                    Row.Add(Cells(R, C).Text)
                Next
                Lines.Add(String.Join(vbTab, Row.ToArray()))
            Next
            Return Lines
        End Function
    End Class

    Public Class Cell
        Friend Text As String = ""
        Public ReadOnly Range As Range

        Friend Sub New()
            Range = New Range(Function() Text, Sub(Value) Text = Value)
        End Sub
    End Class

    ''' <summary>The [[Name]] markers in the document's paragraphs, in order.</summary>
    Public Class Bookmarks
        Implements IEnumerable
        Private ReadOnly Found As New List(Of Bookmark)

        Friend Sub New(ByVal Owner As Document)
            For Each P As Paragraph In Owner.Paragraphs
                For Each M As Match In Regex.Matches(P.Text, "\[\[(\w+)\]\]")
                    Found.Add(New Bookmark(M.Groups(1).Value, P))
                Next
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal Name As Object) As Bookmark
            Get
                Dim B As Bookmark = Found.Find(Function(X) X.Name = CStr(Name))
                If B Is Nothing Then Throw New ArgumentException("The bookmark " & CStr(Name) & " does not exist")
                Return B
            End Get
        End Property

        Public Function Exists(ByVal Name As String) As Boolean
            Return Found.Exists(Function(X) X.Name = Name)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Found.GetEnumerator()
        End Function
    End Class

    ''' <summary>Setting the range's text puts it where the marker stands, and the marker goes.</summary>
    Public Class Bookmark
        Public ReadOnly Name As String
        Public ReadOnly Range As Range

        Friend Sub New(ByVal Name As String, ByVal P As Paragraph)
            Me.Name = Name
            Range = New Range(Function() "", Sub(Value) P.Text = P.Text.Replace("[[" & Name & "]]", Value))
        End Sub
    End Class

    Public Class Selection
        Public ReadOnly Find As Find

        Friend Sub New(ByVal Document As Document)
            Find = New Find(Document)
        End Sub
    End Class

    Public Class Find
        Private ReadOnly Document As Document
        Public Text As String = ""
        Public ReadOnly Replacement As New Replacement

        Friend Sub New(ByVal Document As Document)
            Me.Document = Document
        End Sub

        ''' <summary>Replaces Text with Replacement.Text throughout the document; True when found.</summary>
        Public Function Execute(Optional ByVal Replace As WdReplace = WdReplace.wdReplaceNone) As Boolean
            Dim Found As Boolean = False
            For Each P As Paragraph In Document.Paragraphs
                If Text <> "" AndAlso P.Text.Contains(Text) Then
                    Found = True
                    ' Any mode other than wdReplaceNone changes every occurrence in every
                    ' paragraph here, so wdReplaceOne acts as wdReplaceAll, while Word replaces
                    ' only the first match for wdReplaceOne; table cells are not searched here,
                    ' though Word's Find covers them.
                    If Replace <> WdReplace.wdReplaceNone Then P.Text = P.Text.Replace(Text, Replacement.Text)
                End If
            Next
            Return Found
        End Function
    End Class

    Public Class Replacement
        Public Text As String = ""
    End Class

End Namespace
