Imports ALVEDOR.Common.Controls.bnNETControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmServerKonfigurator
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServerKonfigurator))
        Me.ServiceController = New System.ServiceProcess.ServiceController()
        Me.obnNETSpinningProgress = New ALVEDOR.Common.Controls.bnNETControls.bnNETSpinningProgress()
        Me.oFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.oPictureBox_Links = New System.Windows.Forms.PictureBox()
        Me.btnServiceStop = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnServiceStart = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnHelp = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnSave = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnClose = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.oPictureBox_mitte = New System.Windows.Forms.PictureBox()
        Me.lblPfad = New System.Windows.Forms.Label()
        Me.lblPfadDlls = New System.Windows.Forms.Label()
        Me.lblServiceStat = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTitel = New System.Windows.Forms.Label()
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.oPictureBox_Links, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.oPictureBox_mitte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(0, 549)
        Me.lblStatus.Size = New System.Drawing.Size(792, 22)
        '
        'ServiceController
        '
        Me.ServiceController.ServiceName = "bnNETServerDienst"
        '
        'obnNETSpinningProgress
        '
        Me.obnNETSpinningProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.obnNETSpinningProgress.Location = New System.Drawing.Point(712, 60)
        Me.obnNETSpinningProgress.Name = "obnNETSpinningProgress"
        Me.obnNETSpinningProgress.Size = New System.Drawing.Size(46, 52)
        Me.obnNETSpinningProgress.TabIndex = 10
        Me.obnNETSpinningProgress.TransistionSegment = 3
        '
        'oFolderBrowserDialog
        '
        Me.oFolderBrowserDialog.Description = "Wählen Sie den Ordner, in dem die zu startenden Programmbibliotheken liegen."
        Me.oFolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.MyComputer
        Me.oFolderBrowserDialog.ShowNewFolderButton = False
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.C1FlexGrid1.ColumnInfo = resources.GetString("C1FlexGrid1.ColumnInfo")
        Me.C1FlexGrid1.Cursor = System.Windows.Forms.Cursors.Default
        Me.C1FlexGrid1.Location = New System.Drawing.Point(12, 118)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Rows.Count = 1
        Me.C1FlexGrid1.Rows.DefaultSize = 17
        Me.C1FlexGrid1.Size = New System.Drawing.Size(640, 221)
        Me.C1FlexGrid1.TabIndex = 12
        '
        'oPictureBox_Links
        '
        Me.oPictureBox_Links.Image = CType(resources.GetObject("oPictureBox_Links.Image"), System.Drawing.Image)
        Me.oPictureBox_Links.InitialImage = CType(resources.GetObject("oPictureBox_Links.InitialImage"), System.Drawing.Image)
        Me.oPictureBox_Links.Location = New System.Drawing.Point(0, 0)
        Me.oPictureBox_Links.Name = "oPictureBox_Links"
        Me.oPictureBox_Links.Size = New System.Drawing.Size(400, 50)
        Me.oPictureBox_Links.TabIndex = 1
        Me.oPictureBox_Links.TabStop = False
        '
        'btnServiceStop
        '
        Me.btnServiceStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnServiceStop.bnAppearance = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuAppearance.StandardButton
        Me.btnServiceStop.BackColor = System.Drawing.SystemColors.Control
        Me.btnServiceStop.bnWinStyle = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuBnWinStyle.Standard
        Me.btnServiceStop.CausesValidation = False
        Me.btnServiceStop.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnServiceStop.bnImage = CType(resources.GetObject("btnServiceStop.Image"), System.Drawing.Bitmap)
        Me.btnServiceStop.bnImageDisabled = CType(resources.GetObject("btnServiceStop.ImageDisabled"), System.Drawing.Bitmap)
        Me.btnServiceStop.bnImageDown = CType(resources.GetObject("btnServiceStop.ImageDown"), System.Drawing.Bitmap)
        Me.btnServiceStop.bnInfoObject = Me.lblStatus
        Me.btnServiceStop.bnInfoText = "Den Dienst 'bnNETServer' beenden"
        Me.btnServiceStop.IsDefault = False
        Me.btnServiceStop.Location = New System.Drawing.Point(679, 366)
        Me.btnServiceStop.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnServiceStop.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnServiceStop.Name = "btnServiceStop"
        Me.btnServiceStop.Size = New System.Drawing.Size(113, 29)
        Me.btnServiceStop.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Stop
        Me.btnServiceStop.TabIndex = 9
        Me.btnServiceStop.Text = "Dienst(e) sto&ppen"
        Me.btnServiceStop.bnValue = False
        '
        'btnServiceStart
        '
        Me.btnServiceStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnServiceStart.bnAppearance = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuAppearance.StandardButton
        Me.btnServiceStart.BackColor = System.Drawing.SystemColors.Control
        Me.btnServiceStart.bnWinStyle = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuBnWinStyle.Standard
        Me.btnServiceStart.CausesValidation = False
        Me.btnServiceStart.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnServiceStart.bnImage = CType(resources.GetObject("btnServiceStart.Image"), System.Drawing.Bitmap)
        Me.btnServiceStart.bnImageDisabled = CType(resources.GetObject("btnServiceStart.ImageDisabled"), System.Drawing.Bitmap)
        Me.btnServiceStart.bnImageDown = CType(resources.GetObject("btnServiceStart.ImageDown"), System.Drawing.Bitmap)
        Me.btnServiceStart.bnInfoObject = Me.lblStatus
        Me.btnServiceStart.bnInfoText = "Den Dienst 'bnNETServer' starten"
        Me.btnServiceStart.IsDefault = False
        Me.btnServiceStart.Location = New System.Drawing.Point(679, 401)
        Me.btnServiceStart.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnServiceStart.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnServiceStart.Name = "btnServiceStart"
        Me.btnServiceStart.Size = New System.Drawing.Size(113, 29)
        Me.btnServiceStart.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Play
        Me.btnServiceStart.TabIndex = 8
        Me.btnServiceStart.Text = "Dienst(e) st&arten"
        Me.btnServiceStart.bnValue = False
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.bnAppearance = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuAppearance.StandardButton
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.bnWinStyle = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuBnWinStyle.Standard
        Me.btnHelp.CausesValidation = False
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.bnImage = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Bitmap)
        Me.btnHelp.bnImageDisabled = CType(resources.GetObject("btnHelp.ImageDisabled"), System.Drawing.Bitmap)
        Me.btnHelp.bnImageDown = CType(resources.GetObject("btnHelp.ImageDown"), System.Drawing.Bitmap)
        Me.btnHelp.bnInfoObject = Nothing
        Me.btnHelp.bnInfoText = Nothing
        Me.btnHelp.IsDefault = False
        Me.btnHelp.Location = New System.Drawing.Point(679, 482)
        Me.btnHelp.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnHelp.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(113, 29)
        Me.btnHelp.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Help
        Me.btnHelp.TabIndex = 5
        Me.btnHelp.Text = "&Hilfe"
        Me.btnHelp.bnValue = False
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.bnAppearance = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuAppearance.StandardButton
        Me.btnSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnSave.bnWinStyle = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuBnWinStyle.Standard
        Me.btnSave.CausesValidation = False
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSave.bnImage = CType(resources.GetObject("btnSave.Image"), System.Drawing.Bitmap)
        Me.btnSave.bnImageDisabled = CType(resources.GetObject("btnSave.ImageDisabled"), System.Drawing.Bitmap)
        Me.btnSave.bnImageDown = CType(resources.GetObject("btnSave.ImageDown"), System.Drawing.Bitmap)
        Me.btnSave.bnInfoObject = Me.lblStatus
        Me.btnSave.bnInfoText = "Speichert die aktuelle Konfigurationsdatei..."
        Me.btnSave.IsDefault = False
        Me.btnSave.Location = New System.Drawing.Point(679, 436)
        Me.btnSave.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 29)
        Me.btnSave.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Save
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "&Konf. speichern"
        Me.btnSave.bnValue = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.bnAppearance = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuAppearance.StandardButton
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.bnWinStyle = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuBnWinStyle.Standard
        Me.btnClose.CausesValidation = False
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnClose.bnImage = CType(resources.GetObject("btnClose.Image"), System.Drawing.Bitmap)
        Me.btnClose.bnImageDisabled = CType(resources.GetObject("btnClose.ImageDisabled"), System.Drawing.Bitmap)
        Me.btnClose.bnImageDown = CType(resources.GetObject("btnClose.ImageDown"), System.Drawing.Bitmap)
        Me.btnClose.bnInfoObject = Nothing
        Me.btnClose.bnInfoText = Nothing
        Me.btnClose.IsDefault = False
        Me.btnClose.Location = New System.Drawing.Point(679, 517)
        Me.btnClose.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnClose.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(113, 29)
        Me.btnClose.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Close
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Schli&eßen"
        Me.btnClose.bnValue = False
        '
        'oPictureBox_mitte
        '
        Me.oPictureBox_mitte.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.oPictureBox_mitte.Image = My.Resources.Resources.leiste_mitte
        Me.oPictureBox_mitte.Location = New System.Drawing.Point(0, 0)
        Me.oPictureBox_mitte.Name = "oPictureBox_mitte"
        Me.oPictureBox_mitte.Size = New System.Drawing.Size(2068, 50)
        Me.oPictureBox_mitte.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.oPictureBox_mitte.TabIndex = 3
        Me.oPictureBox_mitte.TabStop = False
        '
        'lblPfad
        '
        Me.lblPfad.AutoSize = True
        Me.lblPfad.Location = New System.Drawing.Point(12, 60)
        Me.lblPfad.Name = "lblPfad"
        Me.lblPfad.Size = New System.Drawing.Size(157, 13)
        Me.lblPfad.TabIndex = 13
        Me.lblPfad.Text = "Pfad der Programmbibliotheken:"
        '
        'lblPfadDlls
        '
        Me.lblPfadDlls.AutoSize = True
        Me.lblPfadDlls.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPfadDlls.Location = New System.Drawing.Point(12, 84)
        Me.lblPfadDlls.Name = "lblPfadDlls"
        Me.lblPfadDlls.Size = New System.Drawing.Size(51, 16)
        Me.lblPfadDlls.TabIndex = 14
        Me.lblPfadDlls.Text = "Label1"
        '
        'lblServiceStat
        '
        Me.lblServiceStat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblServiceStat.AutoSize = True
        Me.lblServiceStat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblServiceStat.Location = New System.Drawing.Point(684, 141)
        Me.lblServiceStat.Name = "lblServiceStat"
        Me.lblServiceStat.Size = New System.Drawing.Size(96, 15)
        Me.lblServiceStat.TabIndex = 15
        Me.lblServiceStat.Text = "Dienst ist gestartet"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(509, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 16
        '
        'lblTitel
        '
        Me.lblTitel.AutoSize = True
        Me.lblTitel.BackColor = System.Drawing.Color.Transparent
        Me.lblTitel.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitel.ForeColor = System.Drawing.Color.White
        Me.lblTitel.Image = CType(resources.GetObject("lblTitel.Image"), System.Drawing.Image)
        Me.lblTitel.Location = New System.Drawing.Point(606, 20)
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.Size = New System.Drawing.Size(152, 18)
        Me.lblTitel.TabIndex = 23
        Me.lblTitel.Text = "bnNETServerDienst"
        '
        'frmServerKonfigurator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 571)
        Me.Controls.Add(Me.C1FlexGrid1)
        Me.Controls.Add(Me.lblTitel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPfad)
        Me.Controls.Add(Me.oPictureBox_Links)
        Me.Controls.Add(Me.lblServiceStat)
        Me.Controls.Add(Me.lblPfadDlls)
        Me.Controls.Add(Me.btnServiceStop)
        Me.Controls.Add(Me.btnServiceStart)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.oPictureBox_mitte)
        Me.Controls.Add(Me.obnNETSpinningProgress)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "frmServerKonfigurator"
        Me.bnShowInfoPanel = True
        Me.Text = "Konfigurator für bnNETServerDienst"
        Me.Controls.SetChildIndex(Me.obnNETSpinningProgress, 0)
        Me.Controls.SetChildIndex(Me.oPictureBox_mitte, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Controls.SetChildIndex(Me.btnHelp, 0)
        Me.Controls.SetChildIndex(Me.btnServiceStart, 0)
        Me.Controls.SetChildIndex(Me.btnServiceStop, 0)
        Me.Controls.SetChildIndex(Me.lblPfadDlls, 0)
        Me.Controls.SetChildIndex(Me.lblServiceStat, 0)
        Me.Controls.SetChildIndex(Me.oPictureBox_Links, 0)
        Me.Controls.SetChildIndex(Me.lblPfad, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.lblTitel, 0)
        Me.Controls.SetChildIndex(Me.C1FlexGrid1, 0)
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.oPictureBox_Links, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.oPictureBox_mitte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ServiceController As System.ServiceProcess.ServiceController
    Friend WithEvents oPictureBox_Links As System.Windows.Forms.PictureBox
    Friend WithEvents oPictureBox_mitte As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnHelp As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnSave As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnServiceStart As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnServiceStop As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents obnNETSpinningProgress As bnNETSpinningProgress
    Friend WithEvents oFolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblPfad As System.Windows.Forms.Label
    Friend WithEvents lblPfadDlls As System.Windows.Forms.Label
    Friend WithEvents lblServiceStat As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTitel As System.Windows.Forms.Label
End Class
