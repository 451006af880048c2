' Provides the abstract base for a report that builds Word documents about one trust, and
' optionally one gift, via `Generate`. The constructor seeds a reserved header-image entry in
' `CustomParameters`, then lets the subclass fill its own parameters and follow-up tasks. While
' generating, a subclass works through the protected `WordApplication` and `Document` fields, uses
' `Replace` and the signature helper to fill content, and calls `SaveCurrentDocument` once per
' output file. Output names come from `GetFileNameForClient`, and every path saved is collected in
' `SavedFiles`.
Imports TrustsDB

Partial Public MustInherit Class BaseReport
    Implements IDisposable
    ''' <summary>
    ''' `HEADER_IMAGE_FILE` begins with this prefix, so keys that start with it belong to the base
    ''' class rather than to a report's own parameters.
    ''' </summary>
    Public Const CUSTOM_PARAMETERS_RESERVED_WORKD_PREFIX As String = "__"

    'Reserved words used for custom parameters
    Private Const HEADER_IMAGE_FILE As String = "__HeaderImageFilePath"

#Region " Standard Members "
    ''' <summary>
    ''' The size is in pixels, not points, and `SetFont` copies only the name and size onto a range,
    ''' so the style given here has no effect there.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> Public Font As New System.Drawing.Font("Times New Roman", 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)

    Public TrustID As Integer
    Public TrustGiftID As Integer

    <System.Xml.Serialization.XmlIgnore()> Public CustomParameters As New Hashtable
    ''' <summary>
    ''' The two element attributes let XML serialization write entries that are either `AlertTypes`
    ''' enum values or strings.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(GetType(TrustsDB.AlertDB.AlertTypes)), System.Xml.Serialization.XmlElementAttribute(GetType(String))> Public FollowUpTasks As New ArrayList

    Public MustOverride Function ShortName() As String
    Public MustOverride Function Description() As String
    Public MustOverride Sub SetParameters()
    Public MustOverride Sub SetFollowUpTasks()
    Public MustOverride ReadOnly Property LongName() As String
    Public MustOverride ReadOnly Property DocumentGroupName() As String
    Public MustOverride ReadOnly Property SortOrder() As Integer

    Public MustOverride Sub Generate(ByVal Database As SydaRa.DB.MSAccess)

#Region " Word Specific Functions / Properties"

    Protected WordApplication As Microsoft.Office.Interop.Word.Application
    <System.Xml.Serialization.XmlIgnore()> Public SavedFiles As New ArrayList
    Protected Document As Microsoft.Office.Interop.Word.Document
    Public DestinationFileName As String
    Protected MustOverride ReadOnly Property AlertTypes() As String
    ''' <summary>
    ''' The value is taken when the report object is constructed, not when `Generate` runs.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> Public DocumentDate As Date = Date.Now
    Public MustOverride ReadOnly Property RequiresGiftID() As Boolean


    Public Property HeaderImagePath() As String
        Get
            ' The constructor stores an empty string under this key, so before any set the
            ' property reads as empty.
            Return SydaRa.Conversion.ToText(CustomParameters(HEADER_IMAGE_FILE))
        End Get
        Set(ByVal Value As String)
            CustomParameters(HEADER_IMAGE_FILE) = Value
        End Set
    End Property

    Private _IsSelected As Boolean = False
    Public Property IsSelected() As Boolean
        Get
            IsSelected = _IsSelected
        End Get
        Set(ByVal Value As Boolean)
            _IsSelected = Value
        End Set
    End Property

#End Region

#End Region

    Sub New()
        ' The reserved key is added before the overridable calls, so `SetParameters` overrides can
        ' already read or replace it.
        CustomParameters.Add(HEADER_IMAGE_FILE, "")
        ' These overridable calls run inside the base constructor, before a subclass's field
        ' initializers and constructor body, so overrides must not depend on those fields.
        SetParameters()
        SetFollowUpTasks()
    End Sub


#Region " General Functions "


#Region " Word Specific Functions "

    ''' <summary>
    ''' This function is used to save the current document, especially when there are multiple documents being generated
    ''' </summary>
    Protected Sub SaveCurrentDocument(ByVal FileName As String)
        ' The name is listed before `SaveAs`, so if the save throws, `SavedFiles` still holds that
        ' path.
        SavedFiles.Add(FileName)
        Document.SaveAs(FileName)
    End Sub

    ''' <summary>
    ''' This function is used to automatically replace a search string with a replacement string
    ''' </summary>
    Protected Sub Replace(ByVal Search As String, ByVal Replace As String)
        ' `Find` starts from the current selection, and `wdReplaceAll` replaces every match rather
        ' than only the first.
        With WordApplication.Selection.Find
            .Text = Search
            .Replacement.Text = Replace

            .Execute(Replace:=Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
        End With
    End Sub

    Private Sub SetFont(ByVal R As Microsoft.Office.Interop.Word.Range)
        R.Font.Name = Font.Name
        R.Font.Size = Font.Size
    End Sub


    ''' <summary>
    ''' Each report is forced to break its report into separate pieces based on client name.
    ''' </summary>
    Protected Function GetFileNameForClient(ByVal ClientName As String) As String
        ' For example, `DestinationFileName` "C:\Out\Letter.doc" with client "Jane Smith" gives
        ' "C:\Out\Letter Jane Smith.doc". The extension is always ".doc", whatever the original
        ' one was.
        Dim DestFolder As String = IO.Path.GetDirectoryName(DestinationFileName)
        Dim FName As String = IO.Path.GetFileNameWithoutExtension(DestinationFileName)

        FName = FName & " " & ClientName
        DestFolder = IO.Path.Combine(DestFolder, FName & ".doc")

        Return DestFolder
    End Function

    ''' <summary>
    ''' A convenience function, this just puts down X ________ on a line
    ''' </summary>
    Protected Sub AddSignatureSpace(ByVal PersonName As String)
        ' The blank paragraph separates the signature block from the preceding text.
        AddParagraph("", 0, Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphLeft)

        Dim D As Data.DataRow
        Dim T As New Data.DataTable
        T.Columns.Add("SignedBy")
        T.Columns.Add("SignatureSpace")

        D = T.NewRow
        D("SignedBy") = "SIGNED by " & PersonName
        D("SignatureSpace") = "X______________________________________"
        T.Rows.Add(D)

        ' This builds a one-row, two-column table with the name left-aligned and the signing line
        ' right-aligned. The number and date formats have nothing to act on, since both cells are
        ' text.
        AddTable(T, Nothing, New String() {"SignedBy", "SignatureSpace"}, New Microsoft.Office.Interop.Word.WdParagraphAlignment() {Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphLeft, Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphRight}, "#,###.00", "d MMM yyyy")
        AddParagraph("in the presence of:", 0, Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphLeft)
        AddParagraph("Witness: .................................", 0, Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphLeft)
        AddParagraph("Occupation: ..............................", 0, Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphLeft)
        AddParagraph("Address: .................................", 0, Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphLeft)
    End Sub

    Public Function AppliesToAlertType(ByVal Alert As String) As Boolean
        ' AlertTypes holds entries wrapped in semicolons, compared ignoring case. For example,
        ' ";Interview;ToAction;" matches "toaction". When nothing matches, execution falls through
        ' and returns False.
        If Alert = "" Then Return False
        If SydaRa.Conversion.ToText(AlertTypes).IndexOf(";" & Alert & ";", StringComparison.OrdinalIgnoreCase) <> -1 Then Return True
    End Function


#End Region


#End Region

    ''' <summary>
    ''' Both references are only set to `Nothing`; no `Close` or `Quit` call is made here, so
    ''' closing the document and quitting Word has to happen before disposal.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        'Close any word applications that might still be open
        If Me.Document Is Nothing = False Then
            Me.Document = Nothing
        End If
        If Me.WordApplication Is Nothing = False Then
            Me.WordApplication = Nothing
        End If
    End Sub
End Class
