<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConfiguration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormConfiguration))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ButtonRefresh = New System.Windows.Forms.Button()
        Me.ListViewServices = New System.Windows.Forms.ListView()
        Me.ColumnServiceName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnServiceStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ButtonRunService = New System.Windows.Forms.Button()
        Me.ButtonStopService = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ButtonLog = New System.Windows.Forms.Button()
        Me.GroupBoxServiceInformation = New System.Windows.Forms.GroupBox()
        Me.LabelScanner = New System.Windows.Forms.Label()
        Me.ListBoxScanner = New System.Windows.Forms.ListBox()
        Me.ButtonSpecificLog = New System.Windows.Forms.Button()
        Me.ButtonSapAccess = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.TimerUpdateServices = New System.Windows.Forms.Timer(Me.components)
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ButtonAbout = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.GroupBoxServiceInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Services:"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(12, 244)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(105, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Add new Service"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(123, 244)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(134, 23)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Delete selected Service"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ButtonRefresh
        '
        Me.ButtonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRefresh.Location = New System.Drawing.Point(360, 99)
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.Size = New System.Drawing.Size(91, 23)
        Me.ButtonRefresh.TabIndex = 4
        Me.ButtonRefresh.Text = "Refresh"
        Me.ButtonRefresh.UseVisualStyleBackColor = True
        '
        'ListViewServices
        '
        Me.ListViewServices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewServices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnServiceName, Me.ColumnServiceStatus})
        Me.ListViewServices.FullRowSelect = True
        Me.ListViewServices.GridLines = True
        Me.ListViewServices.HideSelection = False
        Me.ListViewServices.Location = New System.Drawing.Point(12, 25)
        Me.ListViewServices.MultiSelect = False
        Me.ListViewServices.Name = "ListViewServices"
        Me.ListViewServices.Size = New System.Drawing.Size(184, 205)
        Me.ListViewServices.TabIndex = 5
        Me.ListViewServices.UseCompatibleStateImageBehavior = False
        Me.ListViewServices.View = System.Windows.Forms.View.Details
        '
        'ColumnServiceName
        '
        Me.ColumnServiceName.Text = "Name"
        Me.ColumnServiceName.Width = 113
        '
        'ColumnServiceStatus
        '
        Me.ColumnServiceStatus.Text = "Status"
        Me.ColumnServiceStatus.Width = 105
        '
        'ButtonRunService
        '
        Me.ButtonRunService.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRunService.Location = New System.Drawing.Point(360, 12)
        Me.ButtonRunService.Name = "ButtonRunService"
        Me.ButtonRunService.Size = New System.Drawing.Size(91, 23)
        Me.ButtonRunService.TabIndex = 6
        Me.ButtonRunService.Text = "Run Service"
        Me.ButtonRunService.UseVisualStyleBackColor = True
        '
        'ButtonStopService
        '
        Me.ButtonStopService.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonStopService.Location = New System.Drawing.Point(360, 41)
        Me.ButtonStopService.Name = "ButtonStopService"
        Me.ButtonStopService.Size = New System.Drawing.Size(91, 23)
        Me.ButtonStopService.TabIndex = 7
        Me.ButtonStopService.Text = "Stop Service"
        Me.ButtonStopService.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(360, 70)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(91, 23)
        Me.Button3.TabIndex = 8
        Me.Button3.Text = "Edit Service"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ButtonLog
        '
        Me.ButtonLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonLog.Location = New System.Drawing.Point(344, 244)
        Me.ButtonLog.Name = "ButtonLog"
        Me.ButtonLog.Size = New System.Drawing.Size(73, 23)
        Me.ButtonLog.TabIndex = 9
        Me.ButtonLog.Text = "complete log"
        Me.ButtonLog.UseVisualStyleBackColor = True
        '
        'GroupBoxServiceInformation
        '
        Me.GroupBoxServiceInformation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxServiceInformation.Controls.Add(Me.LabelScanner)
        Me.GroupBoxServiceInformation.Controls.Add(Me.ListBoxScanner)
        Me.GroupBoxServiceInformation.Location = New System.Drawing.Point(202, 12)
        Me.GroupBoxServiceInformation.Name = "GroupBoxServiceInformation"
        Me.GroupBoxServiceInformation.Size = New System.Drawing.Size(152, 226)
        Me.GroupBoxServiceInformation.TabIndex = 10
        Me.GroupBoxServiceInformation.TabStop = False
        Me.GroupBoxServiceInformation.Text = "Information"
        '
        'LabelScanner
        '
        Me.LabelScanner.AutoSize = True
        Me.LabelScanner.Location = New System.Drawing.Point(6, 16)
        Me.LabelScanner.Name = "LabelScanner"
        Me.LabelScanner.Size = New System.Drawing.Size(50, 13)
        Me.LabelScanner.TabIndex = 12
        Me.LabelScanner.Text = "Scanner:"
        '
        'ListBoxScanner
        '
        Me.ListBoxScanner.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxScanner.FormattingEnabled = True
        Me.ListBoxScanner.Location = New System.Drawing.Point(6, 32)
        Me.ListBoxScanner.Name = "ListBoxScanner"
        Me.ListBoxScanner.Size = New System.Drawing.Size(140, 186)
        Me.ListBoxScanner.TabIndex = 11
        '
        'ButtonSpecificLog
        '
        Me.ButtonSpecificLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSpecificLog.Location = New System.Drawing.Point(263, 244)
        Me.ButtonSpecificLog.Name = "ButtonSpecificLog"
        Me.ButtonSpecificLog.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSpecificLog.TabIndex = 11
        Me.ButtonSpecificLog.Text = "specific log"
        Me.ButtonSpecificLog.UseVisualStyleBackColor = True
        '
        'ButtonSapAccess
        '
        Me.ButtonSapAccess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSapAccess.Location = New System.Drawing.Point(360, 128)
        Me.ButtonSapAccess.Name = "ButtonSapAccess"
        Me.ButtonSapAccess.Size = New System.Drawing.Size(91, 23)
        Me.ButtonSapAccess.TabIndex = 11
        Me.ButtonSapAccess.Text = "SAP Access"
        Me.ButtonSapAccess.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(360, 157)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(91, 23)
        Me.Button4.TabIndex = 12
        Me.Button4.Text = "Batch Inputs"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'TimerUpdateServices
        '
        Me.TimerUpdateServices.Interval = 5000
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.Location = New System.Drawing.Point(360, 215)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(91, 23)
        Me.Button5.TabIndex = 13
        Me.Button5.Text = "Close"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ButtonAbout
        '
        Me.ButtonAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAbout.Location = New System.Drawing.Point(423, 244)
        Me.ButtonAbout.Name = "ButtonAbout"
        Me.ButtonAbout.Size = New System.Drawing.Size(28, 23)
        Me.ButtonAbout.TabIndex = 14
        Me.ButtonAbout.Text = "?"
        Me.ButtonAbout.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button6.Location = New System.Drawing.Point(360, 186)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(91, 23)
        Me.Button6.TabIndex = 15
        Me.Button6.Text = "Parameters"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'FormConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(463, 275)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.ButtonAbout)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.ButtonSapAccess)
        Me.Controls.Add(Me.ButtonSpecificLog)
        Me.Controls.Add(Me.GroupBoxServiceInformation)
        Me.Controls.Add(Me.ButtonLog)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ButtonStopService)
        Me.Controls.Add(Me.ListViewServices)
        Me.Controls.Add(Me.ButtonRefresh)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ButtonRunService)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(479, 314)
        Me.Name = "FormConfiguration"
        Me.Text = "scanGW Configuration"
        Me.GroupBoxServiceInformation.ResumeLayout(False)
        Me.GroupBoxServiceInformation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ButtonRefresh As System.Windows.Forms.Button
    Friend WithEvents ListViewServices As System.Windows.Forms.ListView
    Friend WithEvents ColumnServiceName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnServiceStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonRunService As System.Windows.Forms.Button
    Friend WithEvents ButtonStopService As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ButtonLog As System.Windows.Forms.Button
    Friend WithEvents GroupBoxServiceInformation As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonSpecificLog As System.Windows.Forms.Button
    Friend WithEvents ListBoxScanner As System.Windows.Forms.ListBox
    Friend WithEvents LabelScanner As System.Windows.Forms.Label
    Friend WithEvents ButtonSapAccess As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TimerUpdateServices As System.Windows.Forms.Timer
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ButtonAbout As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
End Class
