<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSapAccess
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSapAccess))
        Me.ListBoxSapAccess = New System.Windows.Forms.ListBox()
        Me.ButtonAdd = New System.Windows.Forms.Button()
        Me.ButtonEdit = New System.Windows.Forms.Button()
        Me.ButtonDelete = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListBoxSapAccess
        '
        Me.ListBoxSapAccess.FormattingEnabled = True
        Me.ListBoxSapAccess.Location = New System.Drawing.Point(12, 12)
        Me.ListBoxSapAccess.Size = New System.Drawing.Size(260, 212)
        Me.ListBoxSapAccess.Name = "ListBoxSapAccess"
        Me.ListBoxSapAccess.TabIndex = 0
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Location = New System.Drawing.Point(286, 12)
        Me.ButtonAdd.Size = New System.Drawing.Size(106, 23)
        Me.ButtonAdd.Text = "Add"
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.TabIndex = 1
        Me.ButtonAdd.UseVisualStyleBackColor = True
        '
        'ButtonEdit
        '
        Me.ButtonEdit.Location = New System.Drawing.Point(286, 41)
        Me.ButtonEdit.Size = New System.Drawing.Size(106, 23)
        Me.ButtonEdit.Text = "Edit"
        Me.ButtonEdit.Name = "ButtonEdit"
        Me.ButtonEdit.TabIndex = 2
        Me.ButtonEdit.UseVisualStyleBackColor = True
        '
        'ButtonDelete
        '
        Me.ButtonDelete.Location = New System.Drawing.Point(286, 70)
        Me.ButtonDelete.Size = New System.Drawing.Size(106, 23)
        Me.ButtonDelete.Text = "Delete"
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.TabIndex = 3
        Me.ButtonDelete.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(286, 201)
        Me.ButtonClose.Size = New System.Drawing.Size(106, 23)
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.TabIndex = 4
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'FormSapAccess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 238)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonDelete)
        Me.Controls.Add(Me.ButtonEdit)
        Me.Controls.Add(Me.ButtonAdd)
        Me.Controls.Add(Me.ListBoxSapAccess)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormSapAccess"
        Me.Text = "SAP Access"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBoxSapAccess As System.Windows.Forms.ListBox
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
