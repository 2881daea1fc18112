Partial Class formMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents NicePanel As PureComponents.NicePanel.NicePanel
    Friend WithEvents ProgBar As Janus.Windows.EditControls.UIProgressBar
    Friend WithEvents chkEditExisting As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cmdOpen As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdSave As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdStart As Janus.Windows.EditControls.UIButton
    Friend WithEvents Grid As Janus.Windows.GridEX.GridEX
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents optAll As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents optCurrentLookup As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents optCurrentContact As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents cmdReset As Janus.Windows.EditControls.UIButton
    Friend WithEvents chkMoreThanOne As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkSpecialGroup As Janus.Windows.EditControls.UICheckBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim HeaderImage1 As PureComponents.NicePanel.HeaderImage = New PureComponents.NicePanel.HeaderImage
        Dim ContainerImage1 As PureComponents.NicePanel.ContainerImage = New PureComponents.NicePanel.ContainerImage
        Dim HeaderImage2 As PureComponents.NicePanel.HeaderImage = New PureComponents.NicePanel.HeaderImage
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(formMain))
        Dim PanelStyle_FooterStyle As PureComponents.NicePanel.PanelHeaderStyle
        Dim PanelHeaderStyle1 As PureComponents.NicePanel.PanelHeaderStyle
        Dim PanelStyle1 As PureComponents.NicePanel.PanelStyle
        Dim ContainerStyle1 As PureComponents.NicePanel.ContainerStyle
        PanelStyle1 = New PureComponents.NicePanel.PanelStyle
        ContainerStyle1 = New PureComponents.NicePanel.ContainerStyle
        PanelStyle_FooterStyle = New PureComponents.NicePanel.PanelHeaderStyle
        PanelHeaderStyle1 = New PureComponents.NicePanel.PanelHeaderStyle
        Me.NicePanel = New PureComponents.NicePanel.NicePanel
        Me.chkSpecialGroup = New Janus.Windows.EditControls.UICheckBox
        Me.chkMoreThanOne = New Janus.Windows.EditControls.UICheckBox
        Me.cmdReset = New Janus.Windows.EditControls.UIButton
        Me.optCurrentContact = New Janus.Windows.EditControls.UIRadioButton
        Me.optCurrentLookup = New Janus.Windows.EditControls.UIRadioButton
        Me.optAll = New Janus.Windows.EditControls.UIRadioButton
        Me.ProgBar = New Janus.Windows.EditControls.UIProgressBar
        Me.chkEditExisting = New Janus.Windows.EditControls.UICheckBox
        Me.cmdOpen = New Janus.Windows.EditControls.UIButton
        Me.cmdSave = New Janus.Windows.EditControls.UIButton
        Me.cmdStart = New Janus.Windows.EditControls.UIButton
        Me.Grid = New Janus.Windows.GridEX.GridEX
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.NicePanel.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NicePanel
        '
        Me.NicePanel.BackColor = System.Drawing.Color.Transparent
        Me.NicePanel.CloseButton = True
        Me.NicePanel.CollapseButton = False
        ContainerImage1.Alignment = System.Drawing.ContentAlignment.BottomRight
        ContainerImage1.ClipArt = PureComponents.NicePanel.ImageClipArt.NoClipArt
        ContainerImage1.Image = Nothing
        ContainerImage1.Size = PureComponents.NicePanel.ContainerImageSize.Medium
        ContainerImage1.Transparency = 50
        Me.NicePanel.ContainerImage = ContainerImage1
        Me.NicePanel.ContextMenuButton = False
        Me.NicePanel.Controls.Add(Me.chkSpecialGroup)
        Me.NicePanel.Controls.Add(Me.chkMoreThanOne)
        Me.NicePanel.Controls.Add(Me.cmdReset)
        Me.NicePanel.Controls.Add(Me.optCurrentContact)
        Me.NicePanel.Controls.Add(Me.optCurrentLookup)
        Me.NicePanel.Controls.Add(Me.optAll)
        Me.NicePanel.Controls.Add(Me.ProgBar)
        Me.NicePanel.Controls.Add(Me.chkEditExisting)
        Me.NicePanel.Controls.Add(Me.cmdOpen)
        Me.NicePanel.Controls.Add(Me.cmdSave)
        Me.NicePanel.Controls.Add(Me.cmdStart)
        Me.NicePanel.Controls.Add(Me.Grid)
        Me.NicePanel.Dock = System.Windows.Forms.DockStyle.Fill
        HeaderImage2.ClipArt = PureComponents.NicePanel.ImageClipArt.NoClipArt
        HeaderImage2.Image = Nothing
        Me.NicePanel.FooterImage = HeaderImage2
        Me.NicePanel.FooterText = "1.00"
        Me.NicePanel.ForeColor = System.Drawing.Color.Black
        HeaderImage1.ClipArt = PureComponents.NicePanel.ImageClipArt.NoClipArt
        HeaderImage1.Image = CType(resources.GetObject("HeaderImage2.Image"), System.Drawing.Image)
        Me.NicePanel.HeaderImage = HeaderImage1
        Me.NicePanel.HeaderText = "Company Builder"
        Me.NicePanel.IsExpanded = True
        Me.NicePanel.Location = New System.Drawing.Point(0, 0)
        Me.NicePanel.MinimizeButton = True
        Me.NicePanel.MouseMoveTarget = PureComponents.NicePanel.MouseMoveTarget.ControlBox
        Me.NicePanel.Name = "NicePanel"
        Me.NicePanel.OriginalFooterVisible = True
        Me.NicePanel.OriginalHeight = 0
        Me.NicePanel.Resizable = False
        Me.NicePanel.Size = New System.Drawing.Size(488, 488)
        ContainerStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        ContainerStyle1.BaseColor = System.Drawing.Color.Transparent
        ContainerStyle1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(150, Byte), Integer))
        ContainerStyle1.BorderStyle = PureComponents.NicePanel.BorderStyle.Simple
        ContainerStyle1.CaptionAlign = PureComponents.NicePanel.CaptionAlign.Right
        ContainerStyle1.FadeColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(252, Byte), Integer))
        ContainerStyle1.FillStyle = PureComponents.NicePanel.FillStyle.None
        ContainerStyle1.FlashItemBackColor = System.Drawing.Color.Red
        ContainerStyle1.FocusItemBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        ContainerStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ContainerStyle1.ForeColor = System.Drawing.Color.Black
        ContainerStyle1.Shape = PureComponents.NicePanel.Shape.RoundedCorner
        PanelStyle1.ContainerStyle = ContainerStyle1
        PanelStyle_FooterStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(9, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(127, Byte), Integer))
        PanelStyle_FooterStyle.ButtonColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer))
        PanelStyle_FooterStyle.FadeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(145, Byte), Integer), CType(CType(215, Byte), Integer))
        PanelStyle_FooterStyle.FillStyle = PureComponents.NicePanel.FillStyle.Gradient
        PanelStyle_FooterStyle.FlashBackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(1, Byte), Integer))
        PanelStyle_FooterStyle.FlashFadeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(159, Byte), Integer))
        PanelStyle_FooterStyle.FlashForeColor = System.Drawing.Color.White
        PanelStyle_FooterStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        PanelStyle_FooterStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        PanelStyle_FooterStyle.Size = PureComponents.NicePanel.PanelHeaderSize.Regular
        PanelStyle_FooterStyle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        PanelStyle1.FooterStyle = PanelStyle_FooterStyle
        PanelHeaderStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(145, Byte), Integer), CType(CType(215, Byte), Integer))
        PanelHeaderStyle1.ButtonColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer))
        PanelHeaderStyle1.FadeColor = System.Drawing.Color.FromArgb(CType(CType(9, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(127, Byte), Integer))
        PanelHeaderStyle1.FillStyle = PureComponents.NicePanel.FillStyle.Solid
        PanelHeaderStyle1.FlashBackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(1, Byte), Integer))
        PanelHeaderStyle1.FlashFadeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(159, Byte), Integer))
        PanelHeaderStyle1.FlashForeColor = System.Drawing.Color.White
        PanelHeaderStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        PanelHeaderStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        PanelHeaderStyle1.Size = PureComponents.NicePanel.PanelHeaderSize.Large
        PanelStyle1.HeaderStyle = PanelHeaderStyle1
        Me.NicePanel.Style = PanelStyle1
        Me.NicePanel.TabIndex = 0
        Me.NicePanel.TabStop = False
        '
        'chkSpecialGroup
        '
        Me.chkSpecialGroup.Location = New System.Drawing.Point(8, 416)
        Me.chkSpecialGroup.Name = "chkSpecialGroup"
        Me.chkSpecialGroup.Size = New System.Drawing.Size(464, 24)
        Me.chkSpecialGroup.TabIndex = 11
        Me.chkSpecialGroup.Text = "Gruppierungsgrundlage Firma/PLZ/Stadt und als Bezeichnung ""Firma - Stadt (- Nr)"""
        Me.chkSpecialGroup.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkMoreThanOne
        '
        Me.chkMoreThanOne.Location = New System.Drawing.Point(227, 397)
        Me.chkMoreThanOne.Name = "chkMoreThanOne"
        Me.chkMoreThanOne.Size = New System.Drawing.Size(240, 24)
        Me.chkMoreThanOne.TabIndex = 6
        Me.chkMoreThanOne.Text = "Firmenanlage nur wenn mehr als 1 Kontakt"
        Me.chkMoreThanOne.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdReset
        '
        Me.cmdReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.Icon = CType(resources.GetObject("cmdReset.Icon"), System.Drawing.Icon)
        Me.cmdReset.Location = New System.Drawing.Point(245, 440)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(113, 24)
        Me.cmdReset.TabIndex = 9
        Me.cmdReset.Text = "Zurücksetzen"
        Me.cmdReset.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'optCurrentContact
        '
        Me.optCurrentContact.Checked = True
        Me.optCurrentContact.Location = New System.Drawing.Point(228, 379)
        Me.optCurrentContact.Name = "optCurrentContact"
        Me.optCurrentContact.Size = New System.Drawing.Size(112, 16)
        Me.optCurrentContact.TabIndex = 4
        Me.optCurrentContact.TabStop = True
        Me.optCurrentContact.Text = "Aktueller Kontakt"
        Me.optCurrentContact.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'optCurrentLookup
        '
        Me.optCurrentLookup.Location = New System.Drawing.Point(115, 379)
        Me.optCurrentLookup.Name = "optCurrentLookup"
        Me.optCurrentLookup.Size = New System.Drawing.Size(96, 16)
        Me.optCurrentLookup.TabIndex = 3
        Me.optCurrentLookup.Text = "Aktuelle Suche"
        Me.optCurrentLookup.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'optAll
        '
        Me.optAll.Location = New System.Drawing.Point(8, 379)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(104, 16)
        Me.optAll.TabIndex = 2
        Me.optAll.Text = "Alle Datensätze"
        Me.optAll.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'ProgBar
        '
        Me.ProgBar.Location = New System.Drawing.Point(7, 357)
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.Size = New System.Drawing.Size(472, 15)
        Me.ProgBar.TabIndex = 1
        Me.ProgBar.TabStop = False
        Me.ProgBar.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkEditExisting
        '
        Me.chkEditExisting.Location = New System.Drawing.Point(8, 397)
        Me.chkEditExisting.Name = "chkEditExisting"
        Me.chkEditExisting.Size = New System.Drawing.Size(208, 24)
        Me.chkEditExisting.TabIndex = 5
        Me.chkEditExisting.Text = "Vorhandene Firmen mit aktualisieren"
        Me.chkEditExisting.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdOpen
        '
        Me.cmdOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.Icon = CType(resources.GetObject("cmdOpen.Icon"), System.Drawing.Icon)
        Me.cmdOpen.Location = New System.Drawing.Point(7, 440)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(113, 24)
        Me.cmdOpen.TabIndex = 7
        Me.cmdOpen.Text = "Öffnen"
        Me.cmdOpen.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdSave
        '
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.Icon = CType(resources.GetObject("cmdSave.Icon"), System.Drawing.Icon)
        Me.cmdSave.Location = New System.Drawing.Point(126, 440)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(113, 24)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdStart
        '
        Me.cmdStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStart.Icon = CType(resources.GetObject("cmdStart.Icon"), System.Drawing.Icon)
        Me.cmdStart.Location = New System.Drawing.Point(364, 440)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(113, 24)
        Me.cmdStart.TabIndex = 10
        Me.cmdStart.Text = "Start"
        Me.cmdStart.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'Grid
        '
        Me.Grid.AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.Grid.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.Grid.GroupByBoxVisible = False
        Me.Grid.Location = New System.Drawing.Point(7, 32)
        Me.Grid.Name = "Grid"
        Me.Grid.NewRowPosition = Janus.Windows.GridEX.NewRowPosition.BottomRow
        Me.Grid.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.Grid.Size = New System.Drawing.Size(472, 320)
        Me.Grid.TabIndex = 0
        Me.Grid.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "Company Builder|*.cbx"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.Filter = "Company Builder|*.cbx"
        '
        'formMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(488, 488)
        Me.Controls.Add(Me.NicePanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "formMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CompanyBuilder"
        Me.TopMost = True
        Me.NicePanel.ResumeLayout(False)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
