<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBatchInputList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormBatchInputList))
        Me.ListBoxBatchInputAssociation = New System.Windows.Forms.ListBox()
        Me.ListBoxBatchInput = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListBoxBatchInputAssociation
        '
        Me.ListBoxBatchInputAssociation.FormattingEnabled = True
        Me.ListBoxBatchInputAssociation.Location = New System.Drawing.Point(278, 12)
        Me.ListBoxBatchInputAssociation.Name = "ListBoxBatchInputAssociation"
        Me.ListBoxBatchInputAssociation.Size = New System.Drawing.Size(306, 186)
        Me.ListBoxBatchInputAssociation.TabIndex = 1
        '
        'ListBoxBatchInput
        '
        Me.ListBoxBatchInput.FormattingEnabled = True
        Me.ListBoxBatchInput.Location = New System.Drawing.Point(12, 12)
        Me.ListBoxBatchInput.Name = "ListBoxBatchInput"
        Me.ListBoxBatchInput.Size = New System.Drawing.Size(260, 186)
        Me.ListBoxBatchInput.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(509, 204)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 204)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(179, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Delete selected BDC Config"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'FormBatchInputList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(596, 238)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ListBoxBatchInput)
        Me.Controls.Add(Me.ListBoxBatchInputAssociation)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormBatchInputList"
        Me.Text = "FormBatchInputList"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListBoxBatchInputAssociation As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxBatchInput As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
