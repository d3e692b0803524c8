<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormServiceChoice
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormServiceChoice))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListBoxServices = New System.Windows.Forms.ListBox()
        Me.ButtonRun = New System.Windows.Forms.Button()
        Me.ButtonConfiguration = New System.Windows.Forms.Button()
        Me.ButtonQuit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Size = New System.Drawing.Size(150, 13)
        Me.Label1.Text = "Installed ScanGW services:"
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        '
        'ListBoxServices
        '
        Me.ListBoxServices.FormattingEnabled = True
        Me.ListBoxServices.Location = New System.Drawing.Point(12, 25)
        Me.ListBoxServices.Size = New System.Drawing.Size(230, 199)
        Me.ListBoxServices.Name = "ListBoxServices"
        Me.ListBoxServices.TabIndex = 1
        '
        'ButtonRun
        '
        Me.ButtonRun.Location = New System.Drawing.Point(256, 25)
        Me.ButtonRun.Size = New System.Drawing.Size(116, 36)
        Me.ButtonRun.Text = "Run in console"
        Me.ButtonRun.Name = "ButtonRun"
        Me.ButtonRun.TabIndex = 2
        Me.ButtonRun.UseVisualStyleBackColor = True
        '
        'ButtonConfiguration
        '
        Me.ButtonConfiguration.DialogResult = System.Windows.Forms.DialogResult.No
        Me.ButtonConfiguration.Location = New System.Drawing.Point(256, 67)
        Me.ButtonConfiguration.Size = New System.Drawing.Size(116, 36)
        Me.ButtonConfiguration.Text = "Configuration"
        Me.ButtonConfiguration.Name = "ButtonConfiguration"
        Me.ButtonConfiguration.TabIndex = 3
        Me.ButtonConfiguration.UseVisualStyleBackColor = True
        '
        'ButtonQuit
        '
        Me.ButtonQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonQuit.Location = New System.Drawing.Point(256, 188)
        Me.ButtonQuit.Size = New System.Drawing.Size(116, 36)
        Me.ButtonQuit.Text = "Quit"
        Me.ButtonQuit.Name = "ButtonQuit"
        Me.ButtonQuit.TabIndex = 4
        Me.ButtonQuit.UseVisualStyleBackColor = True
        '
        'FormServiceChoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 238)
        Me.CancelButton = Me.ButtonQuit
        Me.Controls.Add(Me.ButtonQuit)
        Me.Controls.Add(Me.ButtonConfiguration)
        Me.Controls.Add(Me.ButtonRun)
        Me.Controls.Add(Me.ListBoxServices)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormServiceChoice"
        Me.Text = "ScanGW"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBoxServices As System.Windows.Forms.ListBox
    Friend WithEvents ButtonRun As System.Windows.Forms.Button
    Friend WithEvents ButtonConfiguration As System.Windows.Forms.Button
    Friend WithEvents ButtonQuit As System.Windows.Forms.Button
End Class
