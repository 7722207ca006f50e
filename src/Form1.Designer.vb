<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.btnSpeak = New System.Windows.Forms.Button()
        Me.tbText = New System.Windows.Forms.TextBox()
        Me.bsVoices = New System.Windows.Forms.BindingSource(Me.components)
        Me.cmbInstalledVoices = New System.Windows.Forms.ComboBox()
        Me.lblVoice2 = New System.Windows.Forms.Label()
        Me.lbxLog = New System.Windows.Forms.ListBox()
        Me.tbPhonemes = New System.Windows.Forms.TextBox()
        CType(Me.bsVoices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSpeak
        '
        Me.btnSpeak.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSpeak.AutoSize = True
        Me.btnSpeak.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSpeak.Location = New System.Drawing.Point(499, 10)
        Me.btnSpeak.Name = "btnSpeak"
        Me.btnSpeak.Size = New System.Drawing.Size(110, 35)
        Me.btnSpeak.TabIndex = 0
        Me.btnSpeak.Text = "Spreek !"
        Me.btnSpeak.UseVisualStyleBackColor = True
        '
        'tbText
        '
        Me.tbText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbText.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbText.HideSelection = False
        Me.tbText.Location = New System.Drawing.Point(12, 51)
        Me.tbText.Multiline = True
        Me.tbText.Name = "tbText"
        Me.tbText.Size = New System.Drawing.Size(597, 37)
        Me.tbText.TabIndex = 1
        Me.tbText.Text = "Spreken doe je zo"
        '
        'cmbInstalledVoices
        '
        Me.cmbInstalledVoices.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbInstalledVoices.DataSource = Me.bsVoices
        Me.cmbInstalledVoices.DisplayMember = "Name"
        Me.cmbInstalledVoices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInstalledVoices.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbInstalledVoices.FormattingEnabled = True
        Me.cmbInstalledVoices.Location = New System.Drawing.Point(12, 12)
        Me.cmbInstalledVoices.Name = "cmbInstalledVoices"
        Me.cmbInstalledVoices.Size = New System.Drawing.Size(181, 33)
        Me.cmbInstalledVoices.TabIndex = 3
        '
        'lblVoice2
        '
        Me.lblVoice2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblVoice2.AutoSize = True
        Me.lblVoice2.Location = New System.Drawing.Point(89, 233)
        Me.lblVoice2.Name = "lblVoice2"
        Me.lblVoice2.Size = New System.Drawing.Size(0, 13)
        Me.lblVoice2.TabIndex = 4
        '
        'lbxLog
        '
        Me.lbxLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbxLog.FormattingEnabled = True
        Me.lbxLog.Location = New System.Drawing.Point(12, 146)
        Me.lbxLog.Name = "lbxLog"
        Me.lbxLog.ScrollAlwaysVisible = True
        Me.lbxLog.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.lbxLog.Size = New System.Drawing.Size(597, 108)
        Me.lbxLog.TabIndex = 5
        '
        'tbPhonemes
        '
        Me.tbPhonemes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPhonemes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPhonemes.Location = New System.Drawing.Point(12, 94)
        Me.tbPhonemes.Multiline = True
        Me.tbPhonemes.Name = "tbPhonemes"
        Me.tbPhonemes.Size = New System.Drawing.Size(597, 30)
        Me.tbPhonemes.TabIndex = 1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 263)
        Me.Controls.Add(Me.lbxLog)
        Me.Controls.Add(Me.lblVoice2)
        Me.Controls.Add(Me.cmbInstalledVoices)
        Me.Controls.Add(Me.tbPhonemes)
        Me.Controls.Add(Me.tbText)
        Me.Controls.Add(Me.btnSpeak)
        Me.MinimumSize = New System.Drawing.Size(640, 300)
        Me.Name = "Form1"
        Me.Text = "FluencyTTS.NET Example"
        CType(Me.bsVoices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSpeak As System.Windows.Forms.Button
    Friend WithEvents tbText As System.Windows.Forms.TextBox
    Friend WithEvents bsVoices As System.Windows.Forms.BindingSource
    Friend WithEvents cmbInstalledVoices As System.Windows.Forms.ComboBox
    Friend WithEvents lblVoice2 As System.Windows.Forms.Label
    Friend WithEvents lbxLog As System.Windows.Forms.ListBox
    Friend WithEvents tbPhonemes As System.Windows.Forms.TextBox

End Class
