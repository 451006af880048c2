<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchCalendarControl
    Inherits TrustManager.BaseControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BaseLabel2 As TrustManager.BaseLabel
    Friend WithEvents BtnCalendarFilter As TrustManager.BaseLinkLabel
    Friend WithEvents DTPCalendarEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPCalendarStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents BaseLabel1 As TrustManager.BaseLabel
    Friend WithEvents BtnAddNotification As TrustManager.BaseLinkLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BaseLabel3 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel4 As TrustManager.BaseLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BtnNextNotification As TrustManager.SearchResultControl
    Friend WithEvents BtnOldTasks As TrustManager.SearchResultControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BaseLabel2 = New TrustManager.BaseLabel()
        Me.BtnCalendarFilter = New TrustManager.BaseLinkLabel()
        Me.DTPCalendarEndDate = New System.Windows.Forms.DateTimePicker()
        Me.DTPCalendarStartDate = New System.Windows.Forms.DateTimePicker()
        Me.BaseLabel1 = New TrustManager.BaseLabel()
        Me.BtnAddNotification = New TrustManager.BaseLinkLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BaseLabel4 = New TrustManager.BaseLabel()
        Me.BaseLabel3 = New TrustManager.BaseLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnNextNotification = New TrustManager.SearchResultControl()
        Me.BtnOldTasks = New TrustManager.SearchResultControl()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BaseLabel2
        '
        Me.BaseLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel2.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel2.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.BaseLabel2.ForeColor = System.Drawing.Color.DimGray
        Me.BaseLabel2.LabelStyle = Skin.LabelStyle.Styles.H1
        Me.BaseLabel2.Location = New System.Drawing.Point(8, 8)
        Me.BaseLabel2.Name = "BaseLabel2"
        Me.BaseLabel2.Size = New System.Drawing.Size(208, 32)
        Me.BaseLabel2.TabIndex = 25
        Me.BaseLabel2.Text = "Calendar"
        Me.BaseLabel2.Underline = True
        '
        'BtnCalendarFilter
        '
        Me.BtnCalendarFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCalendarFilter.BackColor = System.Drawing.Color.Transparent
        Me.BtnCalendarFilter.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.BtnCalendarFilter.Location = New System.Drawing.Point(96, 72)
        Me.BtnCalendarFilter.Name = "BtnCalendarFilter"
        Me.BtnCalendarFilter.TabIndex = 24
        Me.BtnCalendarFilter.TabStop = True
        Me.BtnCalendarFilter.Text = "Apply Filter"
        Me.BtnCalendarFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.BtnCalendarFilter, "View dates according to the filter above")
        '
        'DTPCalendarEndDate
        '
        Me.DTPCalendarEndDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DTPCalendarEndDate.CustomFormat = "d MMM yyyy"
        Me.DTPCalendarEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPCalendarEndDate.Location = New System.Drawing.Point(64, 52)
        Me.DTPCalendarEndDate.Name = "DTPCalendarEndDate"
        Me.DTPCalendarEndDate.Size = New System.Drawing.Size(136, 20)
        Me.DTPCalendarEndDate.TabIndex = 22
        Me.DTPCalendarEndDate.Value = New Date(2004, 7, 3, 13, 15, 42, 281)
        '
        'DTPCalendarStartDate
        '
        Me.DTPCalendarStartDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DTPCalendarStartDate.CustomFormat = "d MMM yyyy"
        Me.DTPCalendarStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPCalendarStartDate.Location = New System.Drawing.Point(64, 24)
        Me.DTPCalendarStartDate.Name = "DTPCalendarStartDate"
        Me.DTPCalendarStartDate.Size = New System.Drawing.Size(136, 20)
        Me.DTPCalendarStartDate.TabIndex = 20
        Me.DTPCalendarStartDate.Value = New Date(2004, 7, 3, 13, 15, 42, 296)
        '
        'BaseLabel1
        '
        Me.BaseLabel1.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BaseLabel1.ForeColor = System.Drawing.Color.Gray
        Me.BaseLabel1.LabelStyle = Skin.LabelStyle.Styles.H3
        Me.BaseLabel1.Location = New System.Drawing.Point(8, 200)
        Me.BaseLabel1.Name = "BaseLabel1"
        Me.BaseLabel1.Size = New System.Drawing.Size(208, 23)
        Me.BaseLabel1.TabIndex = 27
        Me.BaseLabel1.Text = "Quick Links"
        Me.BaseLabel1.Underline = True
        '
        'BtnAddNotification
        '
        Me.BtnAddNotification.BackColor = System.Drawing.Color.Transparent
        Me.BtnAddNotification.Location = New System.Drawing.Point(8, 56)
        Me.BtnAddNotification.Name = "BtnAddNotification"
        Me.BtnAddNotification.Size = New System.Drawing.Size(192, 23)
        Me.BtnAddNotification.TabIndex = 29
        Me.BtnAddNotification.TabStop = True
        Me.BtnAddNotification.Text = "Create New Notification / Task"
        Me.ToolTip1.SetToolTip(Me.BtnAddNotification, "Create a new reminder in your calendar")
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.BaseLabel4)
        Me.GroupBox1.Controls.Add(Me.BaseLabel3)
        Me.GroupBox1.Controls.Add(Me.BtnCalendarFilter)
        Me.GroupBox1.Controls.Add(Me.DTPCalendarStartDate)
        Me.GroupBox1.Controls.Add(Me.DTPCalendarEndDate)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 100)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter Dates"
        '
        'BaseLabel4
        '
        Me.BaseLabel4.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel4.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel4.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel4.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel4.Location = New System.Drawing.Point(8, 52)
        Me.BaseLabel4.Name = "BaseLabel4"
        Me.BaseLabel4.Size = New System.Drawing.Size(34, 23)
        Me.BaseLabel4.TabIndex = 26
        Me.BaseLabel4.Text = "To"
        Me.BaseLabel4.Underline = False
        '
        'BaseLabel3
        '
        Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel3.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel3.Location = New System.Drawing.Point(8, 24)
        Me.BaseLabel3.Name = "BaseLabel3"
        Me.BaseLabel3.Size = New System.Drawing.Size(56, 23)
        Me.BaseLabel3.TabIndex = 25
        Me.BaseLabel3.Text = "From"
        Me.BaseLabel3.Underline = False
        '
        'BtnNextNotification
        '
        Me.BtnNextNotification.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNextNotification.BackColor = System.Drawing.Color.White
        Me.BtnNextNotification.Description = "Move the calendar to show the next task that is due"
        Me.BtnNextNotification.Heading = "View Next Notification"
        Me.BtnNextNotification.Location = New System.Drawing.Point(8, 228)
        Me.BtnNextNotification.Name = "BtnNextNotification"
        Me.BtnNextNotification.Size = New System.Drawing.Size(208, 56)
        Me.BtnNextNotification.TabIndex = 32
        '
        'BtnOldTasks
        '
        Me.BtnOldTasks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOldTasks.BackColor = System.Drawing.Color.White
        Me.BtnOldTasks.Description = "Check for any tasks which require your immediate attention"
        Me.BtnOldTasks.Heading = "View Outstanding Tasks"
        Me.BtnOldTasks.Location = New System.Drawing.Point(8, 284)
        Me.BtnOldTasks.Name = "BtnOldTasks"
        Me.BtnOldTasks.Size = New System.Drawing.Size(208, 56)
        Me.BtnOldTasks.TabIndex = 33
        '
        'SearchCalendarControl
        '
        Me.Controls.Add(Me.BtnOldTasks)
        Me.Controls.Add(Me.BtnNextNotification)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnAddNotification)
        Me.Controls.Add(Me.BaseLabel1)
        Me.Controls.Add(Me.BaseLabel2)
        Me.Name = "SearchCalendarControl"
        Me.Size = New System.Drawing.Size(224, 408)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
