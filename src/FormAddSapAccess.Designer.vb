<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAddSapAccess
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAddSapAccess))
        Me.LabelUser = New System.Windows.Forms.Label()
        Me.TextBoxUser = New System.Windows.Forms.TextBox()
        Me.TextBoxPassword = New System.Windows.Forms.TextBox()
        Me.LabelPassword = New System.Windows.Forms.Label()
        Me.TextBoxClient = New System.Windows.Forms.TextBox()
        Me.LabelClient = New System.Windows.Forms.Label()
        Me.TextBoxSystemNumber = New System.Windows.Forms.TextBox()
        Me.LabelSystemNumber = New System.Windows.Forms.Label()
        Me.TextBoxApplicationServer = New System.Windows.Forms.TextBox()
        Me.LabelApplicationNumber = New System.Windows.Forms.Label()
        Me.TextBoxLanguage = New System.Windows.Forms.TextBox()
        Me.LabelLanguage = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.LabelPasswordNote = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelUser
        '
        Me.LabelUser.AutoSize = True
        Me.LabelUser.Location = New System.Drawing.Point(12, 9)
        Me.LabelUser.Name = "LabelUser"
        Me.LabelUser.Size = New System.Drawing.Size(32, 13)
        Me.LabelUser.TabIndex = 0
        Me.LabelUser.Text = "User:"
        '
        'TextBoxUser
        '
        Me.TextBoxUser.Location = New System.Drawing.Point(111, 6)
        Me.TextBoxUser.Name = "TextBoxUser"
        Me.TextBoxUser.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxUser.TabIndex = 1
        '
        'TextBoxPassword
        '
        Me.TextBoxPassword.Location = New System.Drawing.Point(111, 32)
        Me.TextBoxPassword.Name = "TextBoxPassword"
        Me.TextBoxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPassword.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxPassword.TabIndex = 3
        '
        'LabelPassword
        '
        Me.LabelPassword.AutoSize = True
        Me.LabelPassword.Location = New System.Drawing.Point(12, 35)
        Me.LabelPassword.Name = "LabelPassword"
        Me.LabelPassword.Size = New System.Drawing.Size(56, 13)
        Me.LabelPassword.TabIndex = 2
        Me.LabelPassword.Text = "Password:"
        '
        'TextBoxClient
        '
        Me.TextBoxClient.Location = New System.Drawing.Point(111, 58)
        Me.TextBoxClient.Name = "TextBoxClient"
        Me.TextBoxClient.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxClient.TabIndex = 5
        '
        'LabelClient
        '
        Me.LabelClient.AutoSize = True
        Me.LabelClient.Location = New System.Drawing.Point(12, 61)
        Me.LabelClient.Name = "LabelClient"
        Me.LabelClient.Size = New System.Drawing.Size(36, 13)
        Me.LabelClient.TabIndex = 4
        Me.LabelClient.Text = "Client:"
        '
        'TextBoxSystemNumber
        '
        Me.TextBoxSystemNumber.Location = New System.Drawing.Point(111, 84)
        Me.TextBoxSystemNumber.Name = "TextBoxSystemNumber"
        Me.TextBoxSystemNumber.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxSystemNumber.TabIndex = 7
        '
        'LabelSystemNumber
        '
        Me.LabelSystemNumber.AutoSize = True
        Me.LabelSystemNumber.Location = New System.Drawing.Point(12, 87)
        Me.LabelSystemNumber.Name = "LabelSystemNumber"
        Me.LabelSystemNumber.Size = New System.Drawing.Size(81, 13)
        Me.LabelSystemNumber.TabIndex = 6
        Me.LabelSystemNumber.Text = "SystemNumber:"
        '
        'TextBoxApplicationServer
        '
        Me.TextBoxApplicationServer.Location = New System.Drawing.Point(111, 110)
        Me.TextBoxApplicationServer.Name = "TextBoxApplicationServer"
        Me.TextBoxApplicationServer.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxApplicationServer.TabIndex = 9
        '
        'LabelApplicationNumber
        '
        Me.LabelApplicationNumber.AutoSize = True
        Me.LabelApplicationNumber.Location = New System.Drawing.Point(12, 113)
        Me.LabelApplicationNumber.Name = "LabelApplicationNumber"
        Me.LabelApplicationNumber.Size = New System.Drawing.Size(93, 13)
        Me.LabelApplicationNumber.TabIndex = 8
        Me.LabelApplicationNumber.Text = "ApplicationServer:"
        '
        'TextBoxLanguage
        '
        Me.TextBoxLanguage.Location = New System.Drawing.Point(111, 136)
        Me.TextBoxLanguage.Name = "TextBoxLanguage"
        Me.TextBoxLanguage.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxLanguage.TabIndex = 11
        '
        'LabelLanguage
        '
        Me.LabelLanguage.AutoSize = True
        Me.LabelLanguage.Location = New System.Drawing.Point(12, 139)
        Me.LabelLanguage.Name = "LabelLanguage"
        Me.LabelLanguage.Size = New System.Drawing.Size(58, 13)
        Me.LabelLanguage.TabIndex = 10
        Me.LabelLanguage.Text = "Language:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 164)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(199, 23)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "Gather Information from SAPLogon"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(15, 206)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 13
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(139, 206)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSave.TabIndex = 14
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'LabelPasswordNote
        '
        Me.LabelPasswordNote.AutoSize = True
        Me.LabelPasswordNote.Location = New System.Drawing.Point(9, 190)
        Me.LabelPasswordNote.Name = "LabelPasswordNote"
        Me.LabelPasswordNote.Size = New System.Drawing.Size(203, 13)
        Me.LabelPasswordNote.TabIndex = 15
        Me.LabelPasswordNote.Text = "The password has to be filled in manually."
        '
        'FormAddSapAccess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(236, 242)
        Me.Controls.Add(Me.LabelPasswordNote)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBoxLanguage)
        Me.Controls.Add(Me.LabelLanguage)
        Me.Controls.Add(Me.TextBoxApplicationServer)
        Me.Controls.Add(Me.LabelApplicationNumber)
        Me.Controls.Add(Me.TextBoxSystemNumber)
        Me.Controls.Add(Me.LabelSystemNumber)
        Me.Controls.Add(Me.TextBoxClient)
        Me.Controls.Add(Me.LabelClient)
        Me.Controls.Add(Me.TextBoxPassword)
        Me.Controls.Add(Me.LabelPassword)
        Me.Controls.Add(Me.TextBoxUser)
        Me.Controls.Add(Me.LabelUser)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormAddSapAccess"
        Me.Text = "Add SAP Access"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelUser As System.Windows.Forms.Label
    Friend WithEvents TextBoxUser As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPassword As System.Windows.Forms.TextBox
    Friend WithEvents LabelPassword As System.Windows.Forms.Label
    Friend WithEvents TextBoxClient As System.Windows.Forms.TextBox
    Friend WithEvents LabelClient As System.Windows.Forms.Label
    Friend WithEvents TextBoxSystemNumber As System.Windows.Forms.TextBox
    Friend WithEvents LabelSystemNumber As System.Windows.Forms.Label
    Friend WithEvents TextBoxApplicationServer As System.Windows.Forms.TextBox
    Friend WithEvents LabelApplicationNumber As System.Windows.Forms.Label
    Friend WithEvents TextBoxLanguage As System.Windows.Forms.TextBox
    Friend WithEvents LabelLanguage As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents LabelPasswordNote As System.Windows.Forms.Label
End Class
