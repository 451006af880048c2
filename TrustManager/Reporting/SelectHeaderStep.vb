Imports TrustReports

Namespace Reporting
    ''' <summary>
    ''' Wizard step 3: a header image for each ticked report (SelectHeaderImageControl, which also
    ''' opens ManageDocumentHeadersForm to add images). ApplyHeaders stores the choices in each
    ''' report's HeaderImagePath. Optional, so the step can always proceed.
    ''' </summary>
    Public Class SelectHeaderStep
        Inherits BaseStep

        Private PnlHeaders As Panel

        Public Sub New()
            MyBase.New()
            Dim LblInfo As New BaseLabel
            LblInfo.Dock = DockStyle.Top
            LblInfo.Height = 36
            LblInfo.Text = "Choose a header image for each document, or leave it without one. Choose 'New File...' to add images."

            PnlHeaders = New Panel
            PnlHeaders.Dock = DockStyle.Fill
            PnlHeaders.AutoScroll = True
            PnlHeaders.BackColor = Color.Transparent

            Me.Controls.Add(PnlHeaders)
            Me.Controls.Add(LblInfo)
            CanProceed = True
        End Sub

        ''' <summary>One header chooser per ticked report, showing its current header.</summary>
        Public Sub BindReports(ByVal Reports As ArrayList)
            Do While PnlHeaders.Controls.Count > 0
                PnlHeaders.Controls(0).Dispose()
            Loop
            Dim Top As Integer = 0
            For Each R As BaseReport In Reports
                If R.IsSelected Then
                    ' The name shows in a label, where a single "&" would mark a mnemonic.
                    Dim C As New SelectHeaderImageControl(R.LongName.Replace("&", "&&"), R.HeaderImagePath)
                    C.Tag = R
                    C.Location = New Point(0, Top)
                    PnlHeaders.Controls.Add(C)
                    Top += C.Height + 4
                End If
            Next
            CanProceed = True
        End Sub

        ''' <summary>An image that exists on disk becomes the report's header; anything else clears it.</summary>
        Public Sub ApplyHeaders()
            For Each C As SelectHeaderImageControl In PnlHeaders.Controls
                Dim File As IO.FileInfo = TryCast(C.DrpFiles.SelectedItem, IO.FileInfo)
                If File IsNot Nothing AndAlso File.Exists Then
                    CType(C.Tag, BaseReport).HeaderImagePath = File.FullName
                Else
                    CType(C.Tag, BaseReport).HeaderImagePath = ""
                End If
            Next
        End Sub
    End Class
End Namespace
