Imports TrustsDB
Imports TrustReports
Imports SydaRa.Conversion

Namespace Reporting
    ''' <summary>
    ''' The document wizard for one trust: choose the documents (step 1), a gifting when any of them
    ''' needs one (step 2) and header images (step 3); then each is generated into the trust's
    ''' document folder, recorded against the trust, and follow-up tasks are offered. PrintReport
    ''' instead runs one document directly. Success is set once any document has been created.
    ''' </summary>
    Public Class CreateDocWizardForm
        Inherits BaseForm

        Public Success As Boolean = False

        Private TrustID As Integer
        ''' <summary>Every report type for the trust, with DestinationFileName set; IsSelected marks the ticked ones.</summary>
        Private Reports As ArrayList
        Private StepReports As SelectReportsStep
        Private StepGift As SelectGiftStep
        Private StepHeader As SelectHeaderStep
        Private CurrentStep As BaseStep

        ''' <summary>
        ''' Loads the trust and its report types. AlertType, when given, ticks the reports that apply
        ''' to it; the caller marks CalendarItemID once Success is set. Throws when the trust cannot
        ''' be loaded; the callers report that.
        ''' </summary>
        Public Sub New(ByVal TrustID As Integer, ByVal AlertType As String, ByVal CalendarItemID As Integer)
            MyBase.New()
            InitializeComponent()
            Me.TrustID = TrustID

            ' GetTrust reads every trust for ID 0, so an unsaved trust is refused here.
            If TrustID <= 0 Then Throw New Exception("Please save the trust before creating its documents")
            Dim TrustName As String
            Try
                Database.OpenConnection()
                TrustName = TrustDB.ParseTrustName(TrustDB.GetTrust(Database, TrustID, True).Rows(0), "Name")
            Catch ex As Exception
                Throw New Exception("Trust #" & TrustID & " could not be loaded: " & ex.Message, ex)
            Finally
                Database.CloseConnection()
            End Try
            LblTrust.Text = TrustName

            ' The name becomes part of each file name, so characters a file name cannot hold
            ' (on any system the documents folder may be shared with) are replaced.
            For Each C As Char In "\/:*?""<>|" & New String(IO.Path.GetInvalidFileNameChars)
                TrustName = TrustName.Replace(C, "-"c)
            Next
            Reports = ReportsDB.GetReportTypes(TrustID, TrustName.Trim)

            StepReports = New SelectReportsStep(Reports, AlertType)
            StepGift = New SelectGiftStep(TrustID)
            StepHeader = New SelectHeaderStep
            For Each S As BaseStep In New BaseStep() {StepReports, StepGift, StepHeader}
                S.Dock = DockStyle.Fill
                AddHandler S.CanProceedChanged, AddressOf OnCanProceedChanged
            Next
            ShowStep(StepReports)
        End Sub

        ''' <summary>The steps that apply now: the gifting only when a ticked report needs one.</summary>
        Private Function Steps() As ArrayList
            Dim Out As New ArrayList
            Out.Add(StepReports)
            For Each R As BaseReport In Reports
                If R.IsSelected AndAlso R.RequiresGiftID Then
                    Out.Add(StepGift)
                    Exit For
                End If
            Next
            Out.Add(StepHeader)
            Return Out
        End Function

        Private Sub ShowStep(ByVal NewStep As BaseStep)
            If NewStep Is StepGift Then StepGift.BindReports(Reports)
            If NewStep Is StepHeader Then StepHeader.BindReports(Reports)
            PnlStep.Controls.Clear()
            PnlStep.Controls.Add(NewStep)
            CurrentStep = NewStep
            RefreshNavigation()
        End Sub

        ''' <summary>
        ''' The step line and buttons. Ticking a report that needs a gifting adds a step, so this
        ''' runs whenever a step's CanProceed is set too.
        ''' </summary>
        Private Sub RefreshNavigation()
            Dim All As ArrayList = Steps()
            Dim Index As Integer = All.IndexOf(CurrentStep)
            Dim Title As String
            If CurrentStep Is StepReports Then
                Title = "Choose the documents to create"
            ElseIf CurrentStep Is StepGift Then
                Title = "Choose the gifting"
            Else
                Title = "Choose header images"
            End If
            LblStep.Text = "Step " & (Index + 1) & " of " & All.Count & ": " & Title
            BtnBack.Enabled = Index > 0
            If Index = All.Count - 1 Then
                BtnNext.Text = "Generate"
            Else
                BtnNext.Text = "Next >"
            End If
            BtnNext.Enabled = CurrentStep.CanProceed
        End Sub

        Private Sub OnCanProceedChanged(ByVal CanProceed As Boolean)
            If CurrentStep IsNot Nothing Then RefreshNavigation()
        End Sub

        Private Sub BtnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnBack.Click
            If CurrentStep Is StepHeader Then StepHeader.ApplyHeaders()
            Dim All As ArrayList = Steps()
            Dim Index As Integer = All.IndexOf(CurrentStep)
            If Index > 0 Then ShowStep(CType(All(Index - 1), BaseStep))
        End Sub

        Private Sub BtnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnNext.Click
            Dim Message As String = CurrentStep.ValidateStep()
            If Message <> "" Then
                MessageBox.ShowMessage(Message, MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End If
            If CurrentStep Is StepHeader Then StepHeader.ApplyHeaders()

            Dim All As ArrayList = Steps()
            Dim Index As Integer = All.IndexOf(CurrentStep)
            If Index < All.Count - 1 Then
                ShowStep(CType(All(Index + 1), BaseStep))
            Else
                GenerateSelected()
            End If
        End Sub

        Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
            Me.Close()
        End Sub

        ''' <summary>Only the current step is a child control, so the others are disposed here.</summary>
        Private Sub CreateDocWizardForm_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
            For Each S As BaseStep In New BaseStep() {StepReports, StepGift, StepHeader}
                If S IsNot Nothing Then S.Dispose()
            Next
        End Sub

        ''' <summary>
        ''' Generates the ticked reports (with the chosen gifting where needed), lists what was
        ''' created, offers follow-up tasks and closes. If nothing could be created the wizard stays
        ''' open so the user can change the choices.
        ''' </summary>
        Private Sub GenerateSelected()
            Dim Selected As New ArrayList
            For Each R As BaseReport In Reports
                If R.IsSelected Then
                    If R.RequiresGiftID Then R.TrustGiftID = StepGift.GiftID
                    Selected.Add(R)
                End If
            Next

            Dim Generated As New ArrayList
            Dim Saved As ArrayList = Generate(Selected, Generated)
            If Saved.Count = 0 Then
                RefreshNavigation()
                Exit Sub
            End If
            Success = True

            Dim Names As New SydaRa.Text.StringBuilder(vbCrLf, 200, True)
            For Each FileName As String In Saved
                Names.Append(FileNameOf(FileName))
            Next
            MessageBox.ShowMessage("These documents were created and added to the trust's documents:" & vbCrLf & vbCrLf & Names.ToString, MessageBox.Buttons.Yes, Nothing)
            OfferFollowUpTasks(Generated)
            Me.Close()
        End Sub

        ''' <summary>
        ''' Runs one report for the trust without the wizard's steps: a built-in report of
        ''' ReportType, or the template (or report) whose ShortName is ReportName. A gifting is asked
        ''' for when the report needs one. The created files are recorded and opened, follow-up tasks
        ''' offered, and the form closes.
        ''' </summary>
        Public Sub PrintReport(ByVal ReportType As Type, ByVal ReportName As String)
            Dim Report As BaseReport = Nothing
            For Each R As BaseReport In Reports
                If (ReportType Is Nothing OrElse R.GetType() Is ReportType) AndAlso _
                   (ReportName = "" OrElse String.Compare(R.ShortName, ReportName, True) = 0) Then
                    Report = R
                    Exit For
                End If
            Next
            If Report Is Nothing Then
                If ReportName = "" AndAlso ReportType IsNot Nothing Then ReportName = ReportType.Name
                MessageBox.ShowMessage("The document '" & ReportName & "' could not be found", MessageBox.Buttons.Yes, Nothing)
                Me.Close()
                Exit Sub
            End If

            ' Only the progress line is shown while the report runs.
            PnlStep.Visible = False
            BtnBack.Visible = False
            BtnNext.Visible = False
            BtnCancel.Visible = False
            LblStep.Text = "Creating " & Report.LongName & "..."
            Me.Refresh()

            If Report.RequiresGiftID Then
                Try
                    Using F As New SelectGiftForm(TrustID)
                        F.ShowDialog(Me)
                        Report.TrustGiftID = F.SelectedGiftID
                    End Using
                Catch ex As Exception
                    MessageBox.ShowMessage("The giftings for this trust could not be loaded", MessageBox.Buttons.Yes, ex)
                End Try
                If Report.TrustGiftID = 0 Then
                    Me.Close()
                    Exit Sub
                End If
            End If

            Report.IsSelected = True
            Dim One As New ArrayList
            One.Add(Report)
            Dim Generated As New ArrayList
            Dim Saved As ArrayList = Generate(One, Generated)
            If Saved.Count > 0 Then
                Success = True
                OfferFollowUpTasks(Generated)
                For Each FileName As String In Saved
                    Try
                        Process.Start(FileName)
                    Catch ex As Exception
                        Trace.WriteLine("The document " & FileName & " could not be opened: " & ex.Message)
                    End Try
                Next
            End If
            Me.Close()
        End Sub

        ''' <summary>
        ''' Generates each report into the trust's folder (created first) and records every file it
        ''' saved against the trust; a file recorded before (same path) is updated, not listed twice.
        ''' A report that fails is reported and the rest still run. Returns the saved files' paths;
        ''' Generated receives the reports that saved any.
        ''' </summary>
        Private Function Generate(ByVal Selected As ArrayList, ByVal Generated As ArrayList) As ArrayList
            Dim Saved As New ArrayList
            BtnBack.Enabled = False
            BtnNext.Enabled = False
            BtnCancel.Enabled = False
            Cursor.Current = Cursors.WaitCursor
            Try
                IO.Directory.CreateDirectory(ReportsDB.CreateDocumentPath(TrustID, ""))
            Catch ex As Exception
                MessageBox.ShowMessage("The folder for this trust's documents could not be created", MessageBox.Buttons.Yes, ex)
                BtnCancel.Enabled = True
                Return Saved
            End Try

            For Each R As BaseReport In Selected
                LblStep.Text = "Creating " & R.LongName & "..."
                LblStep.Refresh()
                Try
                    Database.OpenConnection()
                    R.Generate(Database)
                Catch ex As Exception
                    MessageBox.ShowMessage("The document '" & R.LongName & "' could not be created", MessageBox.Buttons.Yes, ex)
                Finally
                    Database.CloseConnection()
                End Try

                For Each FileName As String In R.SavedFiles
                    If Not IO.File.Exists(FileName) OrElse Saved.Contains(FileName) Then Continue For
                    Try
                        Database.OpenConnection()
                        Dim Existing As DataTable = DocumentDB.GetDocumentsWithFileLocation(Database, FileName)
                        Dim DocumentID As Integer = 0
                        If Existing.Rows.Count > 0 Then DocumentID = ToInteger(Existing.Rows(0)("DocumentID"))
                        DocumentDB.UpdateDocument(Database, DocumentID, FileNameOf(FileName), 0, R.ShortName, R.Description, TrustID, 0, FileName, SystemInformation.ComputerName)
                        Saved.Add(FileName)
                        If Not Generated.Contains(R) Then Generated.Add(R)
                    Catch ex As Exception
                        MessageBox.ShowMessage("The document '" & FileNameOf(FileName) & "' was created but could not be added to the trust's documents", MessageBox.Buttons.Yes, ex)
                    Finally
                        Database.CloseConnection()
                    End Try
                Next
                R.Dispose()
            Next
            Cursor.Current = Cursors.Default
            BtnCancel.Enabled = True
            Return Saved
        End Function

        ''' <summary>Shows AddTasksForm when any of the generated reports has follow-up tasks.</summary>
        Private Sub OfferFollowUpTasks(ByVal Generated As ArrayList)
            Dim HasTasks As Boolean = False
            For Each R As BaseReport In Generated
                If R.FollowUpTasks.Count > 0 Then HasTasks = True
            Next
            If Not HasTasks Then Exit Sub
            Try
                Using F As New AddTasksForm(Generated, TrustID)
                    F.ShowDialog(Me)
                End Using
            Catch ex As Exception
                MessageBox.ShowMessage("The follow-up tasks could not be added", MessageBox.Buttons.Yes, ex)
            End Try
        End Sub

        ''' <summary>
        ''' The name part of a saved file's path. The paths are built with backslashes, which are
        ''' not separators on every system, so both kinds are looked for.
        ''' </summary>
        Private Shared Function FileNameOf(ByVal FullPath As String) As String
            Return FullPath.Substring(Math.Max(FullPath.LastIndexOf("\"c), FullPath.LastIndexOf("/"c)) + 1)
        End Function
    End Class
End Namespace
