<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrupoDestinacao
    Inherits SUControls.SUForm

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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrupoDestinacao))
    Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.TrgGrupoFonte_M00 = New SUControls.SUMenu()
    Me.TrgGrupoFonte_M01 = New SUControls.SUMenu()
    Me.ocxFramePrincipal = New SUControls.SUFrame()
    Me.fraVinculacao = New SUControls.SUFrame()
    Me.cbTpVinculacao = New SUControls.SUComboBox()
    Me.lblvinculacao = New SUControls.SULabel()
    Me.cmdRemove = New SUControls.SUCommandButton()
    Me.cmdAdiciona = New SUControls.SUCommandButton()
    Me.chkOutrasDestinacao = New SUControls.SUCheckBox()
    Me.mskdsDestinacao = New SUControls.SUMask()
    Me.trgGrupo = New SUControls.SUGrid()
    Me.TrgGrupoFonte = New SUControls.SUGrid()
    Me.cmdAbaixo = New SUControls.SUFocusButton()
    Me.cmdAcima = New SUControls.SUFocusButton()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.ocxFramePrincipal.SuspendLayout
    Me.fraVinculacao.SuspendLayout
    CType(Me.mskdsDestinacao,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.trgGrupo,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.TrgGrupoFonte,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'TrgGrupoFonte_M00
    '
    Me.TrgGrupoFonte_M00.Name = "TrgGrupoFonte_M00"
    Me.TrgGrupoFonte_M00.Size = New System.Drawing.Size(32, 19)
    Me.TrgGrupoFonte_M00.Text = "Marcar Todos"
    '
    'TrgGrupoFonte_M01
    '
    Me.TrgGrupoFonte_M01.Name = "TrgGrupoFonte_M01"
    Me.TrgGrupoFonte_M01.Size = New System.Drawing.Size(32, 19)
    Me.TrgGrupoFonte_M01.Text = "Desmarcar Todos"
    '
    'ocxFramePrincipal
    '
    Me.ocxFramePrincipal.BackColor = System.Drawing.SystemColors.Control
    Me.ocxFramePrincipal.Controls.Add(Me.fraVinculacao)
    Me.ocxFramePrincipal.Controls.Add(Me.cmdRemove)
    Me.ocxFramePrincipal.Controls.Add(Me.cmdAdiciona)
    Me.ocxFramePrincipal.Controls.Add(Me.chkOutrasDestinacao)
    Me.ocxFramePrincipal.Controls.Add(Me.mskdsDestinacao)
    Me.ocxFramePrincipal.Controls.Add(Me.trgGrupo)
    Me.ocxFramePrincipal.Controls.Add(Me.TrgGrupoFonte)
    Me.ocxFramePrincipal.Controls.Add(Me.cmdAbaixo)
    Me.ocxFramePrincipal.Controls.Add(Me.cmdAcima)
    Me.ocxFramePrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ocxFramePrincipal.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ocxFramePrincipal.Location = New System.Drawing.Point(4, 44)
    Me.ocxFramePrincipal.Name = "ocxFramePrincipal"
    Me.ocxFramePrincipal.Size = New System.Drawing.Size(814, 493)
    Me.ocxFramePrincipal.TabIndex = 1
    Me.ocxFramePrincipal.TabStop = False
    Me.ocxFramePrincipal.Text = "Destinação"
    '
    'fraVinculacao
    '
    Me.fraVinculacao.BackColor = System.Drawing.SystemColors.Control
    Me.fraVinculacao.Controls.Add(Me.cbTpVinculacao)
    Me.fraVinculacao.Controls.Add(Me.lblvinculacao)
    Me.fraVinculacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraVinculacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraVinculacao.Location = New System.Drawing.Point(94, 16)
    Me.fraVinculacao.Name = "fraVinculacao"
    Me.fraVinculacao.Size = New System.Drawing.Size(272, 40)
    Me.fraVinculacao.TabIndex = 12
    Me.fraVinculacao.TabStop = False
    '
    'cbTpVinculacao
    '
    Me.cbTpVinculacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbTpVinculacao.Location = New System.Drawing.Point(87, 13)
    Me.cbTpVinculacao.Name = "cbTpVinculacao"
    Me.cbTpVinculacao.Size = New System.Drawing.Size(180, 21)
    Me.cbTpVinculacao.TabIndex = 12
    Me.cbTpVinculacao.Text = "cbTpVinculacao"
    '
    'lblvinculacao
    '
    Me.lblvinculacao.BackColor = System.Drawing.SystemColors.Control
    Me.lblvinculacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblvinculacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblvinculacao.Location = New System.Drawing.Point(3, 17)
    Me.lblvinculacao.Name = "lblvinculacao"
    Me.lblvinculacao.Size = New System.Drawing.Size(81, 12)
    Me.lblvinculacao.TabIndex = 11
    Me.lblvinculacao.Text = "Vinculação por:"
    '
    'cmdRemove
    '
    Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
    Me.cmdRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdRemove.Image = CType(resources.GetObject("cmdRemove.Image"),System.Drawing.Image)
    Me.cmdRemove.Location = New System.Drawing.Point(48, 20)
    Me.cmdRemove.MaskColor = System.Drawing.Color.Magenta
    Me.cmdRemove.Name = "cmdRemove"
    Me.cmdRemove.Picture = CType(resources.GetObject("cmdRemove.Picture"),System.Drawing.Image)
    Me.cmdRemove.Size = New System.Drawing.Size(41, 37)
    Me.cmdRemove.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdRemove.TabIndex = 2
    Me.ToolTip1.SetToolTip(Me.cmdRemove, "Remove a Destinação")
    Me.cmdRemove.UseMaskColor = true
    Me.cmdRemove.UseVisualStyleBackColor = false
    '
    'cmdAdiciona
    '
    Me.cmdAdiciona.BackColor = System.Drawing.SystemColors.Control
    Me.cmdAdiciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdAdiciona.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdAdiciona.Image = CType(resources.GetObject("cmdAdiciona.Image"),System.Drawing.Image)
    Me.cmdAdiciona.Location = New System.Drawing.Point(8, 20)
    Me.cmdAdiciona.MaskColor = System.Drawing.Color.Magenta
    Me.cmdAdiciona.Name = "cmdAdiciona"
    Me.cmdAdiciona.Picture = CType(resources.GetObject("cmdAdiciona.Picture"),System.Drawing.Image)
    Me.cmdAdiciona.Size = New System.Drawing.Size(41, 37)
    Me.cmdAdiciona.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdAdiciona.TabIndex = 1
    Me.ToolTip1.SetToolTip(Me.cmdAdiciona, "Adiciona nova Destinação")
    Me.cmdAdiciona.UseMaskColor = true
    Me.cmdAdiciona.UseVisualStyleBackColor = false
    '
    'chkOutrasDestinacao
    '
    Me.chkOutrasDestinacao.BackColor = System.Drawing.SystemColors.Control
    Me.chkOutrasDestinacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkOutrasDestinacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkOutrasDestinacao.Location = New System.Drawing.Point(404, 49)
    Me.chkOutrasDestinacao.Name = "chkOutrasDestinacao"
    Me.chkOutrasDestinacao.Size = New System.Drawing.Size(206, 18)
    Me.chkOutrasDestinacao.TabIndex = 7
    Me.chkOutrasDestinacao.Text = "&Outras Vinculações"
    Me.chkOutrasDestinacao.UseVisualStyleBackColor = false
    '
    'mskdsDestinacao
    '
    Me.mskdsDestinacao.Caption = "Descrição da Destinação:"
    Me.mskdsDestinacao.ConsiderNullAsZero = false
    Me.mskdsDestinacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdsDestinacao.KeyPreview = true
    Me.mskdsDestinacao.Location = New System.Drawing.Point(402, 24)
    Me.mskdsDestinacao.MaxLength = 50
    Me.mskdsDestinacao.Name = "mskdsDestinacao"
    Me.mskdsDestinacao.Size = New System.Drawing.Size(399, 20)
    Me.mskdsDestinacao.TabIndex = 6
    Me.mskdsDestinacao.Text = "123456789012345678901234567890"
    '
    'trgGrupo
    '
    Me.trgGrupo.AllowTabs = false
    Me.trgGrupo.AutoRedraw = true
    Me.trgGrupo.ExitMode = SUControls.SUGridSelectionExitMode.Cell
    Me.trgGrupo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.trgGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgGrupo.Header = "Destinação de Recursos"
    Me.trgGrupo.KeyPreview = true
    SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
    SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
    SuGridColumn1.Mask = "&&&&&"
    SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridColumn1.VListStyle = 0
    SuGridColumn1.Width = 40
    SuGridColumn1.ZeroIsValid = false
    SuGridLayout1.Columns.Add(SuGridColumn1)
    Me.trgGrupo.Layouts.Add(SuGridLayout1)
    Me.trgGrupo.Location = New System.Drawing.Point(8, 68)
    Me.trgGrupo.Name = "trgGrupo"
    Me.trgGrupo.Size = New System.Drawing.Size(361, 409)
    Me.trgGrupo.TabIndex = 3
    Me.trgGrupo.UserLayout = false
    '
    'TrgGrupoFonte
    '
    Me.TrgGrupoFonte.AllowTabs = false
    Me.TrgGrupoFonte.AutoRedraw = true
    Me.TrgGrupoFonte.ExitMode = SUControls.SUGridSelectionExitMode.Cell
    Me.TrgGrupoFonte.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.TrgGrupoFonte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TrgGrupoFonte.HasPopUpMenu = true
    Me.TrgGrupoFonte.Header = "Fonte de Recurso"
    Me.TrgGrupoFonte.KeyPreview = true
    SuGridColumn2.Header = "X"
    SuGridColumn2.Mask = "&&&&&"
    SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridVListItem1.Data = "0"
    SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"),System.Drawing.Image)
    SuGridVListItem1.Text = ""
    SuGridVListItem2.Data = "-1"
    SuGridVListItem2.Picture = CType(resources.GetObject("SuGridVListItem2.Picture"),System.Drawing.Image)
    SuGridVListItem2.Text = ""
    SuGridColumn2.VList.Add(SuGridVListItem1)
    SuGridColumn2.VList.Add(SuGridVListItem2)
    SuGridColumn2.VListDefault = 1
    SuGridColumn2.VListStyle = 16
    SuGridColumn2.VListTranslate = true
    SuGridColumn2.Width = 4
    SuGridColumn2.ZeroIsValid = false
    SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
    SuGridColumn3.Header = "Código"
    SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
    SuGridColumn3.Mask = "&&&&&"
    SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridColumn3.VListStyle = 0
    SuGridColumn3.Width = 9
    SuGridColumn3.ZeroIsValid = false
    SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
    SuGridColumn4.Header = "Descrição"
    SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
    SuGridColumn4.Mask = "&&&&&"
    SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridColumn4.ToolTipType = SUControls.SUGridToolTipType.Cell
    SuGridColumn4.VListStyle = 0
    SuGridColumn4.Width = 35
    SuGridColumn4.ZeroIsValid = false
    SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
    SuGridColumn5.Header = "Tipo de Recurso"
    SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
    SuGridColumn5.Mask = "&&&&&"
    SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridColumn5.VListStyle = 0
    SuGridColumn5.Width = 10
    SuGridColumn5.ZeroIsValid = false
    SuGridLayout2.Columns.Add(SuGridColumn2)
    SuGridLayout2.Columns.Add(SuGridColumn3)
    SuGridLayout2.Columns.Add(SuGridColumn4)
    SuGridLayout2.Columns.Add(SuGridColumn5)
    Me.TrgGrupoFonte.Layouts.Add(SuGridLayout2)
    Me.TrgGrupoFonte.Location = New System.Drawing.Point(404, 68)
    Me.TrgGrupoFonte.Menus.Add(TrgGrupoFonte_M00)
    Me.TrgGrupoFonte.Menus.Add(TrgGrupoFonte_M01)
    Me.TrgGrupoFonte.Name = "TrgGrupoFonte"
    Me.TrgGrupoFonte.Size = New System.Drawing.Size(401, 409)
    Me.TrgGrupoFonte.TabIndex = 8
    Me.TrgGrupoFonte.UserLayout = false
    '
    'cmdAbaixo
    '
    Me.cmdAbaixo.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdAbaixo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdAbaixo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdAbaixo.Image = CType(resources.GetObject("cmdAbaixo.Image"),System.Drawing.Image)
    Me.cmdAbaixo.Location = New System.Drawing.Point(378, 112)
    Me.cmdAbaixo.Name = "cmdAbaixo"
    Me.cmdAbaixo.Picture = CType(resources.GetObject("cmdAbaixo.Picture"),System.Drawing.Image)
    Me.cmdAbaixo.Size = New System.Drawing.Size(21, 27)
    Me.cmdAbaixo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdAbaixo.TabIndex = 5
    Me.cmdAbaixo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.ToolTip1.SetToolTip(Me.cmdAbaixo, "Move Destinação")
    Me.cmdAbaixo.UseVisualStyleBackColor = false
    '
    'cmdAcima
    '
    Me.cmdAcima.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdAcima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdAcima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdAcima.Image = CType(resources.GetObject("cmdAcima.Image"),System.Drawing.Image)
    Me.cmdAcima.Location = New System.Drawing.Point(378, 84)
    Me.cmdAcima.Name = "cmdAcima"
    Me.cmdAcima.Picture = CType(resources.GetObject("cmdAcima.Picture"),System.Drawing.Image)
    Me.cmdAcima.Size = New System.Drawing.Size(21, 27)
    Me.cmdAcima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdAcima.TabIndex = 4
    Me.cmdAcima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.ToolTip1.SetToolTip(Me.cmdAcima, "Move Destinação")
    Me.cmdAcima.UseVisualStyleBackColor = false
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "G"
    SuButtonBarButton1.Default = true
    SuButtonBarButton1.Enabled = false
    SuButtonBarButton1.Text = "Grava"
    SuButtonBarButton2.AccessKey = "L"
    SuButtonBarButton2.CausesValidation = false
    SuButtonBarButton2.Default = true
    SuButtonBarButton2.Text = "Limpa"
    SuButtonBarButton3.AccessKey = "I"
    SuButtonBarButton3.CausesValidation = false
    SuButtonBarButton3.Default = true
    SuButtonBarButton3.SeparatorAfter = true
    SuButtonBarButton3.Text = "Imprime"
    SuButtonBarButton4.AccessKey = "S"
    SuButtonBarButton4.CausesValidation = false
    SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"),System.Drawing.Image)
    SuButtonBarButton4.Text = "Sugestão Relacionamento"
    SuButtonBarButton5.Picture = My.Resources.ShapeDownArrow
    SuButtonBarButton5.Text = "Importar Destinação do Exercício Anterior"
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = true
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(823, 39)
    Me.sbbButtonBar.TabIndex = 0
    '
    'frmGrupoDestinacao
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(823, 543)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.ocxFramePrincipal)
    Me.KeyPreview = true
    Me.Location = New System.Drawing.Point(260, 113)
    Me.MaxButton = false
    Me.MDIChild = true
    Me.Name = "frmGrupoDestinacao"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Destinação de Recurso"
    Me.ocxFramePrincipal.ResumeLayout(false)
    Me.fraVinculacao.ResumeLayout(false)
    CType(Me.mskdsDestinacao,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.trgGrupo,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.TrgGrupoFonte,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)

End Sub
    Public WithEvents ocxFramePrincipal As SUControls.SUFrame
    Public WithEvents fraVinculacao As SUControls.SUFrame
    Public WithEvents cbTpVinculacao As SUControls.SUComboBox
    Public WithEvents lblvinculacao As SUControls.SULabel
    Public WithEvents cmdRemove As SUControls.SUCommandButton
    Public WithEvents cmdAdiciona As SUControls.SUCommandButton
    Public WithEvents chkOutrasDestinacao As SUControls.SUCheckBox
    Public WithEvents mskdsDestinacao As SUControls.SUMask
    Public WithEvents trgGrupo As SUControls.SUGrid
    Public WithEvents TrgGrupoFonte As SUControls.SUGrid
    Public WithEvents cmdAbaixo As SUControls.SUFocusButton
    Public WithEvents cmdAcima As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents TrgGrupoFonte_M00 As SUControls.SUMenu
    Friend WithEvents TrgGrupoFonte_M01 As SUControls.SUMenu
End Class
