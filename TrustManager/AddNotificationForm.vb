' Adds or edits one calendar notification for a trust. The caller may preset TrustID, CalendarID,
' WhenOccurs and AlertItemRef before showing the form. On load, a missing trust is first chosen
' through SearchTrustForm, then the trust and alert-type lists are bound, and for an existing
' CalendarID the stored item fills the controls. The selection handlers copy the chosen trust and
' type back into the public fields, which Save writes through CalendarDB as an insert when
' CalendarID is 0 and as an update otherwise. Each database call opens and closes the shared
' [Global].Database connection itself.
Imports TrustsDB
Imports SydaRa
Imports SydaRa.Forms

Public Class AddNotificationForm

    ''' <summary>
    ''' Zero means no trust is chosen yet, which matches the value of the "Please select" row in the
    ''' trust list.
    ''' </summary>
    Public TrustID As Integer = 0
    ''' <summary>
    ''' Zero means a new item, so Save inserts rather than updates and no stored item is loaded.
    ''' </summary>
    Public CalendarID As Integer = 0
    ''' <summary>
    ''' Left unset, this holds the default Date value and the picker keeps its own value. After a
    ''' successful save it holds the saved date for the caller to read.
    ''' </summary>
    Public WhenOccurs As Date
    Public AlertItemRef As String = ""
    ''' <summary>
    ''' Set only at the end of a successful load, so the selection handlers ignore the change events
    ''' raised while the lists are being bound.
    ''' </summary>
    Private FormLoaded As Boolean
    Private FrmTrust As SearchTrustForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Lets the form see key presses before the focused control does.
        Me.KeyPreview = True
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub AddNotificationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Without a preset trust, the user picks one in a modal search. If no trust comes back,
        ' the form closes.
        If TrustID = 0 Then
            Try
                FrmTrust = New SearchTrustForm()
                FrmTrust.ShowDialog(Me)
                TrustID = FrmTrust.SelectedTrustID
            Finally
                If FrmTrust IsNot Nothing Then FrmTrust.Dispose()
            End Try
            If TrustID = 0 Then
                Me.Close()
            End If
        End If

        ' Both lists must be bound before BindCalendarItem selects values in them. FormLoaded is
        ' set last so that binding does not overwrite TrustID or AlertItemRef through the change
        ' handlers.
        Try
            BindTrusts()
            BindTypes()
            If WhenOccurs <> Nothing Then
                DTPWhenoccurs.Value = WhenOccurs
            End If
            ' New items default to active, and BindCalendarItem then overrides this from the
            ' stored record.
            ChkActive.Checked = True
            If CalendarID > 0 Then BindCalendarItem()
            FormLoaded = True
        Catch ex As Exception
            MessageBox.ShowMessage("Could not bind notification", MessageBox.Buttons.Yes, ex)
        End Try

    End Sub

    Private Sub BindCalendarItem()

        If CalendarID <= 0 Then Return

        Dim dr As DataRow
        Try
            [Global].Database.OpenConnection()
            dr = CalendarDB.GetItem([Global].Database, CalendarID).Rows(0)
        Catch sqlex As Exception
            MessageBox.ShowMessage("Your alert could not be loaded", MessageBox.Buttons.Yes, sqlex)
        Finally
            [Global].Database.CloseConnection()
        End Try

        Try

            ' The stored row replaces any preset trust and type. Active is shown as the inverse of
            ' the stored Deleted flag.
            TrustID = Conversion.ToInteger(dr("TrustID"))
            Admin.SetDropDown(DrpTrusts, TrustID)
            Admin.SetDropDown(DrpTypes, Conversion.ToText(dr("AlertItemRef")))
            AlertItemRef = Conversion.ToText(dr("AlertItemRef"))
            TxtFreeText.Text = Conversion.ToText(dr("Notes"))
            DTPWhenoccurs.Value = Conversion.ToDate(dr("WhenOccurs"))
            ChkActive.Checked = Not Conversion.ToBoolean(dr("Deleted"))

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try

    End Sub

    Private Sub BindTypes()

        Dim dt As DataTable
        Try
            [Global].Database.OpenConnection()
            dt = AlertDB.GetAlertTypes([Global].Database)
        Finally
            [Global].Database.CloseConnection()
        End Try

        Try
            ' A placeholder row with an empty reference heads the list, so no real type is
            ' selected by default.
            Dim dr As DataRow = dt.NewRow()
            dr("AlertItemRef") = ""
            dr("AlertName") = "Please select"
            dt.Rows.InsertAt(dr, 0)
            DrpTypes.DataSource = dt
            DrpTypes.DisplayMember = "AlertName"
            DrpTypes.ValueMember = "AlertItemRef"

            If AlertItemRef <> "" Then
                Admin.SetDropDown(DrpTypes, AlertItemRef)
            End If

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try

    End Sub

    Private Sub BindTrusts()

        Dim dt As DataTable
        Try
            [Global].Database.OpenConnection()
            dt = TrustDB.GetTrust([Global].Database, 0, False)
        Finally
            [Global].Database.CloseConnection()
        End Try

        TrustDB.ParseTrustNames(dt)

        Dim dr As DataRow = dt.NewRow()
        ' The placeholder's TrustID of 0 is the value that ValidateForm rejects as meaning no
        ' trust.
        dr("TrustID") = 0
        dr("Name") = "Please select"
        dt.Rows.InsertAt(dr, 0)
        DrpTrusts.DataSource = dt
        DrpTrusts.DisplayMember = "Name"
        DrpTrusts.ValueMember = "TrustID"

        Admin.SetDropDown(DrpTrusts, TrustID.ToString, "TrustID")

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Function Save() As Boolean
        Try
            [Global].Database.OpenConnection()
            ' Deleted is saved as the opposite of the Active box, matching how BindCalendarItem
            ' reads it back.
            If CalendarID = 0 Then
                CalendarDB.AddItem([Global].Database, TrustID, AlertItemRef, 0, Me.TxtFreeText.Text, DTPWhenoccurs.Value, Not ChkActive.Checked)
            Else
                CalendarDB.UpdateItem([Global].Database, CalendarID, TrustID, AlertItemRef, Me.TxtFreeText.Text, DTPWhenoccurs.Value, Not ChkActive.Checked)
            End If
            Me.WhenOccurs = Me.DTPWhenoccurs.Value
            Return True
        Catch ex As Exception
            MessageBox.ShowMessage("Could not save notification", MessageBox.Buttons.Yes, ex)
            Return False
        Finally
            [Global].Database.CloseConnection()
        End Try

    End Function

    Private Function ValidateForm() As String

        If Me.TxtFreeText.Text = "" Then
            ' Messages accumulate, one per line. When every check passes, the result stays
            ' Nothing, which VB treats as equal to "" in the caller's test, so the save goes
            ' ahead.
            ValidateForm += "Please enter a description" & vbCrLf
            Me.TxtFreeText.Focus()
        End If

        If Conversion.ToInteger(Me.DrpTrusts.SelectedValue) = 0 Then
            ValidateForm += "Please specify a Trust" & vbCrLf
        End If

    End Function

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Try
            Dim errMesg As String = ValidateForm()
            If errMesg <> "" Then
                MessageBox.ShowMessage(errMesg, MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End If
            If Save() Then
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.ShowMessage("The Notification could not be saved", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub DrpTypes_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpTypes.SelectedValueChanged
        If Not FormLoaded Then Exit Sub
        Try
            ' Keeps the chosen type for Save. If no description has been typed, the type's display
            ' name is used as the description.
            AlertItemRef = DrpTypes.SelectedValue.ToString
            If Me.TxtFreeText.Text = "" Then
                Me.TxtFreeText.Text = Conversion.ToText(CType(DrpTypes.SelectedItem, DataRowView)("AlertName"))
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub DrpTrusts_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpTrusts.SelectedValueChanged
        If Not FormLoaded Then Exit Sub
        Try
            TrustID = Conversion.ToInteger(DrpTrusts.SelectedValue)
        Catch
        End Try
    End Sub


    Private Sub AddNotificationForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

    End Sub

    Private Sub TxtFreeText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFreeText.KeyDown

    End Sub

End Class
