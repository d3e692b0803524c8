<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGlobalParameters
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormGlobalParameters))
        Me.ListBoxParameters = New System.Windows.Forms.ListBox()
        Me.TextBoxValue = New System.Windows.Forms.TextBox()
        Me.ButtonSet = New System.Windows.Forms.Button()
        Me.ButtonDefault = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListBoxParameters
        '
        Me.ListBoxParameters.FormattingEnabled = True
        Me.ListBoxParameters.Location = New System.Drawing.Point(12, 12)
        Me.ListBoxParameters.Size = New System.Drawing.Size(340, 186)
        Me.ListBoxParameters.Name = "ListBoxParameters"
        Me.ListBoxParameters.TabIndex = 0
        '
        'TextBoxValue
        '
        Me.TextBoxValue.Location = New System.Drawing.Point(12, 206)
        Me.TextBoxValue.Size = New System.Drawing.Size(340, 20)
        Me.TextBoxValue.Name = "TextBoxValue"
        Me.TextBoxValue.TabIndex = 1
        '
        'ButtonSet
        '
        Me.ButtonSet.Location = New System.Drawing.Point(366, 204)
        Me.ButtonSet.Size = New System.Drawing.Size(106, 23)
        Me.ButtonSet.Text = "Set value"
        Me.ButtonSet.Name = "ButtonSet"
        Me.ButtonSet.TabIndex = 2
        Me.ButtonSet.UseVisualStyleBackColor = True
        '
        'ButtonDefault
        '
        Me.ButtonDefault.Location = New System.Drawing.Point(366, 12)
        Me.ButtonDefault.Size = New System.Drawing.Size(106, 23)
        Me.ButtonDefault.Text = "Default"
        Me.ButtonDefault.Name = "ButtonDefault"
        Me.ButtonDefault.TabIndex = 3
        Me.ButtonDefault.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(366, 175)
        Me.ButtonClose.Size = New System.Drawing.Size(106, 23)
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.TabIndex = 4
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'FormGlobalParameters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 238)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonDefault)
        Me.Controls.Add(Me.ButtonSet)
        Me.Controls.Add(Me.TextBoxValue)
        Me.Controls.Add(Me.ListBoxParameters)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormGlobalParameters"
        Me.Text = "Parameters"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBoxParameters As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxValue As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSet As System.Windows.Forms.Button
    Friend WithEvents ButtonDefault As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
