' Reads and writes rows of the Access tables Document and DocumentField through the MSAccess
' wrapper, building SQL text by concatenation with single quotes doubled inside string values. The
' filtering methods add a condition only for a nonzero id, a nonempty string or a set date, so
' zero, empty or Nothing means no filter on that column. Writes go through DBUpdater, which
' supplies insert or update SQL from the added fields. UpdateDocumentField picks insert or update
' by first looking for a matching row, and UpdateDocument picks by whether DocumentID is zero.
' File paths are lowered both when saved and when looked up.
Imports SydaRa.DB
Imports OleDb

Public Class DocumentDB

  Public Shared Function GetDocumentFields(ByVal Database As MSAccess, ByVal DocumentName As String) As DataTable
    Dim strSql As String
    strSql = "select * from DocumentField where DocumentType='" & Replace(DocumentName, "'", "''") & "'"
    Return Database.GetDT(strSql, False)
  End Function

  ''' <summary>
  ''' Upsert keyed on the pair DocumentType and FieldDesc: an existing row only has its FieldValue
  ''' replaced, otherwise a new row is inserted with all three values.
  ''' </summary>
  Public Shared Function UpdateDocumentField(ByVal Database As MSAccess, ByVal DocumentType As String, ByVal FieldDesc As String, ByVal FieldValue As String) As DataTable

    ' The raw text is kept for AddField, while the copy with doubled quotes is only used inside
    ' the hand-built where clauses.
    Dim RawFieldDesc As String = FieldDesc
    FieldDesc = FieldDesc.Replace("'", "''")

    Dim Found As Boolean
    Dim dr As OleDbDataReader
    ' The reader only records whether a match exists, and it is closed in Finally before any write
    ' is issued, even if Read throws.
    Try
      dr = Database.GetDR("select * from DocumentField where DocumentType='" & Replace(DocumentType, "'", "''") & "' and FieldDesc='" & FieldDesc & "'")
      If dr.Read Then Found = True
    Finally
      If dr IsNot Nothing Then dr.Close()
    End Try

    Dim du As New DBUpdater("DocumentField", "", "#", False)
    du.AddField("FieldValue", FieldValue)

    If Found Then
      du.WhereClause = "DocumentType='" & Replace(DocumentType, "'", "''") & "' and FieldDesc='" & FieldDesc & "'"
      Database.RunSQL(du.UpdateSQL)
    Else
      du.AddField("DocumentType", DocumentType)
      du.AddField("FieldDesc", RawFieldDesc)
      Database.RunSQL(du.InsertSQL)
    End If

  End Function

  ''' <summary>
  ''' Each nonzero or nonempty argument adds one condition, and the conditions are combined by the
  ''' builder created with " and ".
  ''' </summary>
  Public Shared Function GetDocuments(ByVal Database As MSAccess, ByVal TrustID As Integer, ByVal PersonID As Integer, ByVal DocumentTypeRef As String, ByVal DocumentID As Integer, Optional ByVal IncludeDeleted As Boolean = False) As DataTable
    Dim strSql As String
    strSql = "select * from Document "
    Dim sb As New SydaRa.Text.StringBuilder(" and ", 100, True)

    If PersonID <> 0 Then sb.Append("PersonID=" & PersonID)
    If DocumentID <> 0 Then sb.Append("DocumentID=" & DocumentID)
    If TrustID <> 0 Then sb.Append("TrustID=" & TrustID)
    If DocumentTypeRef <> "" Then sb.Append("DocumentTypeRef='" & Replace(DocumentTypeRef, "'", "''") & "'")
    ' Because this condition is added by default, the query keeps a where clause even when every
    ' id is 0 and the type is empty.
    If Not IncludeDeleted Then sb.Append("Document.Deleted=False")

    If Not sb.Length = 0 Then strSql &= "where " & sb.ToString
    strSql &= " order by WhenCreated"

    Return Database.GetDT(strSql, False)
  End Function

  Public Shared Function CountTrustDocs(ByVal Database As MSAccess, ByVal TrustID As Integer) As Integer
    Dim strSql As String
    strSql = "select count(DocumentID) from Document where TrustID=" & TrustID
    Return SydaRa.Conversion.ToInteger(Database.GetScalar(strSql))
  End Function

  Public Shared Function GetDocumentsWithFileLocation(ByVal Database As MSAccess, ByVal PathOfExistingFile As String) As DataTable
    Dim strSql As String
    ' The path is lowered to match UpdateDocument, which stores PathOfExistingFile in lower case,
    ' so a lookup is not affected by letter case.
    strSql = "select * from Document where PathOfExistingFile='" & PathOfExistingFile.ToLower.Replace("'", "''") & "'"
    Return Database.GetDT(strSql, False)
  End Function

  Public Shared Function DeleteDocument(ByVal Database As MSAccess, ByVal DocumentID As Integer) As Integer
    Dim strSql As String
    strSql = "delete from Document where DocumentID=" & DocumentID
    Return SydaRa.Conversion.ToInteger(Database.GetScalar(strSql))
  End Function

  ''' <summary>
  ''' TrustIDs is a comma-separated list placed as-is inside "in (...)", and a date equal to Nothing
  ''' skips its bound.
  ''' </summary>
  Public Shared Function SearchDocuments(ByVal Database As MSAccess, ByVal TrustIDs As String, ByVal DocumentTypeRef As String, ByVal WhenCreatedStart As Date, ByVal WhenCreatedEnd As Date) As DataTable

    Dim strSql As String
    Dim sb As New SydaRa.Text.StringBuilder(" and ", 100, True)
    strSql = "select * from Document "
    If TrustIDs <> "" Then sb.Append("TrustID in (" & TrustIDs & ")")
    If DocumentTypeRef <> "" Then sb.Append("DocumentTypeRef='" & Replace(DocumentTypeRef, "'", "''") & "'")
    ' Only the day is written between the Access # delimiters, so the lower bound starts at
    ' midnight of the start date.
    If WhenCreatedStart <> Nothing Then sb.Append("WhenCreated>=#" & WhenCreatedStart.ToString("d MMM yyyy") & "#")
    ' The end bound is exclusive on the following day, so an end of 5 Mar gives WhenCreated<#6 Mar
    ' ...# and includes everything created on 5 Mar.
    If WhenCreatedEnd <> Nothing Then sb.Append("WhenCreated<#" & WhenCreatedEnd.Date.AddDays(1).ToString("d MMM yyyy") & "#")

    If sb.Length > 0 Then strSql &= " where " & sb.ToString
    strSql &= "order by FileName"

    Return Database.GetDT(strSql, False)

  End Function

  Public Shared Function GetRecentDocs(ByVal Database As MSAccess) As DataTable
    Dim strSql As String

    ' Gives the ten most recently accessed documents, skipping deleted documents and documents of
    ' deleted trusts, with the trust name added as TrustName.
    strSql = "select top 10 Document.*, Trust.Name as TrustName from Document "
    strSql &= "inner join Trust on Document.TrustID=Trust.TrustID "
    strSql &= "where Document.Deleted=False and Trust.Deleted=False order by WhenLastAccessed desc"

    Return Database.GetDT(strSql, False)
  End Function

  Public Shared Function UpdateDocument(ByVal Database As MSAccess, ByVal DocumentID As Integer, ByVal FileName As String, ByVal CreatedByPersonID As Integer, ByVal DocumentTypeRef As String, ByVal DocDesc As String, _
                                        ByVal TrustID As Integer, ByVal PersonID As Integer, ByVal PathOfExistingFile As String, ByVal SavedByComputerName As String) As Integer
    Dim du As New DBUpdater("Document", "DocumentID", "#", False)
    du.AddField("FileName", FileName)
    du.AddField("CreatedByPersonID", CreatedByPersonID, True)
    du.AddField("DocumentTypeRef", DocumentTypeRef)
    du.AddField("DocDesc", DocDesc)
    du.AddField("TrustID", TrustID, True)
    du.AddField("PersonID", PersonID, True)
    du.AddField("PathOfExistingFile", PathOfExistingFile.ToLower)
    ' WhenLastAccessed is refreshed on every save, and this is the column that orders
    ' GetRecentDocs.
    du.AddField("WhenLastAccessed", Now, "yyyy MM d HH:mm:ss")
    du.AddField("SavedByComputerName", SavedByComputerName)

    Dim result As Integer

    ' WhenCreated is only set on insert, so an update keeps the original creation time. The value
    ' RunSQL returns for the insert is passed back where the update branch passes back the
    ' existing DocumentID.
    If DocumentID = 0 Then
      Dim Cre As Date = Now
      du.AddField("WhenCreated", Cre, "yyyy MM d HH:mm:ss")
      result = Database.RunSQL(du)
    Else
      du.WhereClause = "DocumentID=" & DocumentID
      Database.RunSQL(du)
      result = DocumentID
    End If

    Return result


  End Function
End Class
