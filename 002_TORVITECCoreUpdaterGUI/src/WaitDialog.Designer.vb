<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaitDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WaitDialog))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblFortschrittText = New System.Windows.Forms.Label()
        Me.lblZusatzinfo = New System.Windows.Forms.Label()
        Me.pbFortschritt = New System.Windows.Forms.ProgressBar()
        Me.grdScriptList = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnStartUpdate = New System.Windows.Forms.Button()
        Me.lblUpdateRequired = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdScriptList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = Global.TORVITEC.Core.Updater.GUI.My.Resources.Resources.torvitec
        Me.PictureBox1.Location = New System.Drawing.Point(11, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblTitle.Location = New System.Drawing.Point(36, 13)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(112, 19)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Bitte warten"
        '
        'lblFortschrittText
        '
        Me.lblFortschrittText.AutoSize = True
        Me.lblFortschrittText.BackColor = System.Drawing.Color.Transparent
        Me.lblFortschrittText.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFortschrittText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFortschrittText.Location = New System.Drawing.Point(13, 426)
        Me.lblFortschrittText.Name = "lblFortschrittText"
        Me.lblFortschrittText.Size = New System.Drawing.Size(12, 16)
        Me.lblFortschrittText.TabIndex = 2
        Me.lblFortschrittText.Text = " "
        '
        'lblZusatzinfo
        '
        Me.lblZusatzinfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblZusatzinfo.BackColor = System.Drawing.Color.Transparent
        Me.lblZusatzinfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZusatzinfo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblZusatzinfo.Location = New System.Drawing.Point(365, 426)
        Me.lblZusatzinfo.Name = "lblZusatzinfo"
        Me.lblZusatzinfo.Size = New System.Drawing.Size(276, 16)
        Me.lblZusatzinfo.TabIndex = 3
        Me.lblZusatzinfo.Text = " "
        Me.lblZusatzinfo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pbFortschritt
        '
        Me.pbFortschritt.Location = New System.Drawing.Point(12, 444)
        Me.pbFortschritt.Name = "pbFortschritt"
        Me.pbFortschritt.Size = New System.Drawing.Size(629, 16)
        Me.pbFortschritt.TabIndex = 4
        '
        'grdScriptList
        '
        Me.grdScriptList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdScriptList.Location = New System.Drawing.Point(12, 70)
        Me.grdScriptList.Name = "grdScriptList"
        Me.grdScriptList.RowHeadersVisible = False
        Me.grdScriptList.Size = New System.Drawing.Size(633, 349)
        Me.grdScriptList.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnStartUpdate)
        Me.Panel1.Controls.Add(Me.lblUpdateRequired)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.lblZusatzinfo)
        Me.Panel1.Controls.Add(Me.pbFortschritt)
        Me.Panel1.Controls.Add(Me.grdScriptList)
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.lblFortschrittText)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(654, 507)
        Me.Panel1.TabIndex = 7
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(541, 472)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnStartUpdate
        '
        Me.btnStartUpdate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStartUpdate.Location = New System.Drawing.Point(435, 472)
        Me.btnStartUpdate.Margin = New System.Windows.Forms.Padding(0)
        Me.btnStartUpdate.Name = "btnStartUpdate"
        Me.btnStartUpdate.Size = New System.Drawing.Size(100, 23)
        Me.btnStartUpdate.TabIndex = 9
        Me.btnStartUpdate.Text = "Update"
        Me.btnStartUpdate.UseVisualStyleBackColor = True
        '
        'lblUpdateRequired
        '
        Me.lblUpdateRequired.AutoSize = True
        Me.lblUpdateRequired.BackColor = System.Drawing.Color.Transparent
        Me.lblUpdateRequired.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdateRequired.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblUpdateRequired.Location = New System.Drawing.Point(13, 48)
        Me.lblUpdateRequired.Name = "lblUpdateRequired"
        Me.lblUpdateRequired.Size = New System.Drawing.Size(470, 16)
        Me.lblUpdateRequired.TabIndex = 8
        Me.lblUpdateRequired.Text = "Es ist ein Datenbank-Update nötig. Folgende Skripte müssen aktualisiert werden:"
        '
        'WaitDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(656, 509)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WaitDialog"
        Me.Padding = New System.Windows.Forms.Padding(1)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdScriptList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblFortschrittText As Label
    Friend WithEvents lblZusatzinfo As Label
    Friend WithEvents pbFortschritt As ProgressBar
    Friend WithEvents grdScriptList As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblUpdateRequired As Label
    Friend WithEvents btnStartUpdate As Button
    Friend WithEvents btnCancel As Button
End Class
