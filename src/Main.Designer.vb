<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.ofdOriFile = New System.Windows.Forms.OpenFileDialog()
        Me.btnSelectFile = New System.Windows.Forms.Button()
        Me.txtFileOri = New System.Windows.Forms.TextBox()
        Me.txtFileCompress = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblPercorsoDestinazione = New System.Windows.Forms.Label()
        Me.btnSelCartella = New System.Windows.Forms.Button()
        Me.dlgFolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.BackgroundWorkerCompress = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'ofdOriFile
        '
        Me.ofdOriFile.FileName = "SelezionaFile"
        '
        'btnSelectFile
        '
        Me.btnSelectFile.Location = New System.Drawing.Point(12, 12)
        Me.btnSelectFile.Name = "btnSelectFile"
        Me.btnSelectFile.Size = New System.Drawing.Size(109, 23)
        Me.btnSelectFile.TabIndex = 0
        Me.btnSelectFile.Text = "Seleziona File"
        Me.btnSelectFile.UseVisualStyleBackColor = True
        '
        'txtFileOri
        '
        Me.txtFileOri.Location = New System.Drawing.Point(12, 60)
        Me.txtFileOri.Multiline = True
        Me.txtFileOri.Name = "txtFileOri"
        Me.txtFileOri.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFileOri.Size = New System.Drawing.Size(497, 77)
        Me.txtFileOri.TabIndex = 1
        '
        'txtFileCompress
        '
        Me.txtFileCompress.Location = New System.Drawing.Point(12, 169)
        Me.txtFileCompress.Multiline = True
        Me.txtFileCompress.Name = "txtFileCompress"
        Me.txtFileCompress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFileCompress.Size = New System.Drawing.Size(497, 157)
        Me.txtFileCompress.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "File originale"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 153)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "File Compresso"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(12, 332)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Salva File"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lblPercorsoDestinazione
        '
        Me.lblPercorsoDestinazione.AutoSize = True
        Me.lblPercorsoDestinazione.Location = New System.Drawing.Point(9, 361)
        Me.lblPercorsoDestinazione.Name = "lblPercorsoDestinazione"
        Me.lblPercorsoDestinazione.Size = New System.Drawing.Size(111, 13)
        Me.lblPercorsoDestinazione.TabIndex = 6
        Me.lblPercorsoDestinazione.Text = "Percorso destinazione"
        '
        'btnSelCartella
        '
        Me.btnSelCartella.Location = New System.Drawing.Point(408, 12)
        Me.btnSelCartella.Name = "btnSelCartella"
        Me.btnSelCartella.Size = New System.Drawing.Size(101, 23)
        Me.btnSelCartella.TabIndex = 7
        Me.btnSelCartella.Text = "Seleziona cartella"
        Me.btnSelCartella.UseVisualStyleBackColor = True
        '
        'BackgroundWorkerCompress
        '
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 383)
        Me.Controls.Add(Me.btnSelCartella)
        Me.Controls.Add(Me.lblPercorsoDestinazione)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFileCompress)
        Me.Controls.Add(Me.txtFileOri)
        Me.Controls.Add(Me.btnSelectFile)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.Text = "Main"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ofdOriFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnSelectFile As System.Windows.Forms.Button
    Friend WithEvents txtFileOri As System.Windows.Forms.TextBox
    Friend WithEvents txtFileCompress As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblPercorsoDestinazione As System.Windows.Forms.Label
    Friend WithEvents btnSelCartella As System.Windows.Forms.Button
    Friend WithEvents dlgFolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents BackgroundWorkerCompress As System.ComponentModel.BackgroundWorker
End Class
