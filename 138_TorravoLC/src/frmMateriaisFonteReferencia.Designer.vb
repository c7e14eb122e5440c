Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMateriaisFonteReferencia
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMateriaisFonteReferencia))
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tabMaterial = New SUControls.SUTab()
        Me.tabInformacoesMaterial = New System.Windows.Forms.TabPage()
        Me.mskUnidadeMedida = New SUControls.SUMask()
        Me.mskDescricaoAbreviada = New SUControls.SUMask()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.txtDescricaoMaterial = New SUControls.SUTextBox()
        Me.mskCodigoEnvioTCE = New SUControls.SUMask()
        Me.mskCodigoMaterial = New SUControls.SUMask()
        Me.mskIdFonteReferencia = New SUControls.SUMask()
        Me.tabHistoricoMaterial = New System.Windows.Forms.TabPage()
        Me.trgHistorico = New SUControls.SUGrid()
        Me.mskJustificativa = New SUControls.SUMask()
        Me.mskDataAlteracao = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMaterial.SuspendLayout()
        Me.tabInformacoesMaterial.SuspendLayout()
        CType(Me.mskUnidadeMedida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDescricaoAbreviada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoEnvioTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIdFonteReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabHistoricoMaterial.SuspendLayout()
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskJustificativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButton1.AccessKey = "G"
        SuButton1.Default = True
        SuButton1.Enabled = False
        SuButton1.Text = "Grava"
        SuButton2.AccessKey = "E"
        SuButton2.Text = "Exclui"
        SuButton3.AccessKey = "L"
        SuButton3.CausesValidation = False
        SuButton3.Default = True
        SuButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButton1)
        Me.sbbButtonBar.Buttons.Add(SuButton2)
        Me.sbbButtonBar.Buttons.Add(SuButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(747, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'tabMaterial
        '
        Me.tabMaterial.Controls.Add(Me.tabInformacoesMaterial)
        Me.tabMaterial.Controls.Add(Me.tabHistoricoMaterial)
        Me.tabMaterial.Location = New System.Drawing.Point(12, 42)
        Me.tabMaterial.Name = "tabMaterial"
        Me.tabMaterial.SelectedIndex = 0
        Me.tabMaterial.Size = New System.Drawing.Size(732, 329)
        Me.tabMaterial.Tab = CType(0, Short)
        Me.tabMaterial.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabMaterial.TabIndex = 1
        Me.tabMaterial.TabMaxWidth = 0.0!
        '
        'tabInformacoesMaterial
        '
        Me.tabInformacoesMaterial.BackColor = System.Drawing.SystemColors.Control
        Me.tabInformacoesMaterial.Controls.Add(Me.mskUnidadeMedida)
        Me.tabInformacoesMaterial.Controls.Add(Me.mskDescricaoAbreviada)
        Me.tabInformacoesMaterial.Controls.Add(Me.SuLabel1)
        Me.tabInformacoesMaterial.Controls.Add(Me.txtDescricaoMaterial)
        Me.tabInformacoesMaterial.Controls.Add(Me.mskCodigoEnvioTCE)
        Me.tabInformacoesMaterial.Controls.Add(Me.mskCodigoMaterial)
        Me.tabInformacoesMaterial.Controls.Add(Me.mskIdFonteReferencia)
        Me.tabInformacoesMaterial.Location = New System.Drawing.Point(4, 22)
        Me.tabInformacoesMaterial.Name = "tabInformacoesMaterial"
        Me.tabInformacoesMaterial.Padding = New System.Windows.Forms.Padding(3)
        Me.tabInformacoesMaterial.Size = New System.Drawing.Size(724, 303)
        Me.tabInformacoesMaterial.TabIndex = 0
        Me.tabInformacoesMaterial.Text = "Informações do Material"
        '
        'mskUnidadeMedida
        '
        Me.mskUnidadeMedida.Alignment = SUControls.SUMaskAlignment.sumaDefault
        Me.mskUnidadeMedida.Caption = "Unidade de Medida:"
        Me.mskUnidadeMedida.DataType = SUControls.SUMaskDataType.sumdtInteger
        Me.mskUnidadeMedida.DescriptionLength = 45
        Me.mskUnidadeMedida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUnidadeMedida.HelpButton = True
        Me.mskUnidadeMedida.KeyPreview = True
        Me.mskUnidadeMedida.Location = New System.Drawing.Point(21, 180)
        Me.mskUnidadeMedida.Mask = "######"
        Me.mskUnidadeMedida.Name = "mskUnidadeMedida"
        Me.mskUnidadeMedida.Size = New System.Drawing.Size(691, 25)
        Me.mskUnidadeMedida.TabIndex = 6
        '
        'mskDescricaoAbreviada
        '
        Me.mskDescricaoAbreviada.Caption = "Descrição Abreviada:"
        Me.mskDescricaoAbreviada.ConsiderNullAsZero = False
        Me.mskDescricaoAbreviada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDescricaoAbreviada.KeyPreview = True
        Me.mskDescricaoAbreviada.Location = New System.Drawing.Point(13, 149)
        Me.mskDescricaoAbreviada.MaxLength = 100
        Me.mskDescricaoAbreviada.Name = "mskDescricaoAbreviada"
        Me.mskDescricaoAbreviada.Size = New System.Drawing.Size(699, 25)
        Me.mskDescricaoAbreviada.TabIndex = 5
        '
        'SuLabel1
        '
        Me.SuLabel1.Location = New System.Drawing.Point(11, 65)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(113, 23)
        Me.SuLabel1.TabIndex = 3
        Me.SuLabel1.Text = "Descrição do Material:"
        '
        'txtDescricaoMaterial
        '
        Me.txtDescricaoMaterial.Location = New System.Drawing.Point(125, 65)
        Me.txtDescricaoMaterial.MaxLength = 680
        Me.txtDescricaoMaterial.Multiline = True
        Me.txtDescricaoMaterial.Name = "txtDescricaoMaterial"
        Me.txtDescricaoMaterial.Size = New System.Drawing.Size(586, 75)
        Me.txtDescricaoMaterial.TabIndex = 4
        '
        'mskCodigoEnvioTCE
        '
        Me.mskCodigoEnvioTCE.Alignment = SUControls.SUMaskAlignment.sumaDefault
        Me.mskCodigoEnvioTCE.BackColor = System.Drawing.SystemColors.Control
        Me.mskCodigoEnvioTCE.Caption = "Código para Envio ao TCE:"
        Me.mskCodigoEnvioTCE.ConsiderNullAsZero = False
        Me.mskCodigoEnvioTCE.Enabled = False
        Me.mskCodigoEnvioTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoEnvioTCE.KeyPreview = True
        Me.mskCodigoEnvioTCE.Location = New System.Drawing.Point(404, 37)
        Me.mskCodigoEnvioTCE.MaxLength = 32767
        Me.mskCodigoEnvioTCE.Name = "mskCodigoEnvioTCE"
        Me.mskCodigoEnvioTCE.Size = New System.Drawing.Size(307, 21)
        Me.mskCodigoEnvioTCE.TabIndex = 2
        Me.mskCodigoEnvioTCE.TabStop = False
        '
        'mskCodigoMaterial
        '
        Me.mskCodigoMaterial.Caption = "Código do Material:"
        Me.mskCodigoMaterial.ConsiderNullAsZero = False
        Me.mskCodigoMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoMaterial.HelpButton = True
        Me.mskCodigoMaterial.KeyPreview = True
        Me.mskCodigoMaterial.Location = New System.Drawing.Point(25, 37)
        Me.mskCodigoMaterial.MaxLength = 10
        Me.mskCodigoMaterial.Name = "mskCodigoMaterial"
        Me.mskCodigoMaterial.Size = New System.Drawing.Size(261, 25)
        Me.mskCodigoMaterial.TabIndex = 1
        '
        'mskIdFonteReferencia
        '
        Me.mskIdFonteReferencia.Alignment = SUControls.SUMaskAlignment.sumaDefault
        Me.mskIdFonteReferencia.Caption = "Fonte de Referência:"
        Me.mskIdFonteReferencia.DataType = SUControls.SUMaskDataType.sumdtInteger
        Me.mskIdFonteReferencia.DescriptionLength = 45
        Me.mskIdFonteReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIdFonteReferencia.HelpButton = True
        Me.mskIdFonteReferencia.KeyPreview = True
        Me.mskIdFonteReferencia.Location = New System.Drawing.Point(17, 10)
        Me.mskIdFonteReferencia.Mask = "######"
        Me.mskIdFonteReferencia.Name = "mskIdFonteReferencia"
        Me.mskIdFonteReferencia.Size = New System.Drawing.Size(695, 25)
        Me.mskIdFonteReferencia.TabIndex = 0
        '
        'tabHistoricoMaterial
        '
        Me.tabHistoricoMaterial.BackColor = System.Drawing.SystemColors.Control
        Me.tabHistoricoMaterial.Controls.Add(Me.trgHistorico)
        Me.tabHistoricoMaterial.Controls.Add(Me.mskJustificativa)
        Me.tabHistoricoMaterial.Controls.Add(Me.mskDataAlteracao)
        Me.tabHistoricoMaterial.Location = New System.Drawing.Point(4, 22)
        Me.tabHistoricoMaterial.Name = "tabHistoricoMaterial"
        Me.tabHistoricoMaterial.Padding = New System.Windows.Forms.Padding(3)
        Me.tabHistoricoMaterial.Size = New System.Drawing.Size(724, 303)
        Me.tabHistoricoMaterial.TabIndex = 1
        Me.tabHistoricoMaterial.Text = "Histórico de Alteração"
        '
        'trgHistorico
        '
        Me.trgHistorico.AutoRedraw = True
        Me.trgHistorico.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHistorico.Header = "Histórico de Alteração"
        Me.trgHistorico.KeyPreview = True
        SUGridVListItem1.Data = "S"
        SUGridVListItem1.Text = "S"
        SUGridColumn1.Header = "Data"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugsbDefault
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = CType(0, Short)
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.sugalCenter
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.sugcdtNumeric
        SUGridColumn2.Field = "nrItem"
        SUGridColumn2.Header = "Sequência"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sugalCenter
        SUGridColumn2.Length = 7
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sugsbDefault
        SUGridColumn2.VListStyle = CType(0, Short)
        SUGridColumn2.Width = 9
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.sugalLeft
        SUGridColumn3.Header = "Descrição do Material"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sugalLeft
        SUGridColumn3.Length = 20
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sugsbDefault
        SUGridColumn3.ToolTipType = SUControls.SUGridToolTipType.Column
        SUGridVListItem2.Data = "N 8,2"
        SUGridVListItem2.Text = "N 8,2"
        SUGridVListItem3.Data = "O"
        SUGridVListItem3.Text = "O"
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = CType(0, Short)
        SUGridColumn3.Width = 25
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.sugalLeft
        SUGridColumn4.Field = "daItem"
        SUGridColumn4.Header = "UN"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sugalLeft
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sugsbDefault
        SUGridColumn4.VListStyle = CType(0, Short)
        SUGridColumn4.Width = 5
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.sugalLeft
        SUGridColumn5.Header = "Justificativa"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.sugalLeft
        SUGridColumn5.Length = 20
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sugsbDefault
        SUGridColumn5.ToolTipType = SUControls.SUGridToolTipType.Column
        SUGridColumn5.VListStyle = CType(0, Short)
        SUGridColumn5.Width = 25
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.sugalLeft
        SUGridColumn6.Header = "Usuário"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.sugalLeft
        SUGridColumn6.Length = 20
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sugsbDefault
        SUGridColumn6.ToolTipType = SUControls.SUGridToolTipType.Column
        SUGridColumn6.VListStyle = CType(0, Short)
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        Me.trgHistorico.Layouts.Add(SUGridLayout1)
        Me.trgHistorico.LineInsertType = SUControls.SUGridLineInsertType.AtBottom
        Me.trgHistorico.Location = New System.Drawing.Point(6, 146)
        Me.trgHistorico.Name = "trgHistorico"
        Me.trgHistorico.RemoveEmptyRowOnExit = True
        Me.trgHistorico.Size = New System.Drawing.Size(713, 157)
        Me.trgHistorico.TabIndex = 3
        Me.trgHistorico.TabStop = False
        '
        'mskJustificativa
        '
        Me.mskJustificativa.Caption = "Justificativa:"
        Me.mskJustificativa.ConsiderNullAsZero = False
        Me.mskJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskJustificativa.KeyPreview = True
        Me.mskJustificativa.Location = New System.Drawing.Point(38, 38)
        Me.mskJustificativa.MaxLength = 100
        Me.mskJustificativa.MultiLine = True
        Me.mskJustificativa.Name = "mskJustificativa"
        Me.mskJustificativa.Size = New System.Drawing.Size(680, 100)
        Me.mskJustificativa.TabIndex = 2
        '
        'mskDataAlteracao
        '
        Me.mskDataAlteracao.Caption = "Data da Alteração:"
        Me.mskDataAlteracao.ConsiderNullAsZero = False
        Me.mskDataAlteracao.DataType = SUControls.SUMaskDataType.sumdtDate
        Me.mskDataAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAlteracao.KeyPreview = True
        Me.mskDataAlteracao.Location = New System.Drawing.Point(6, 12)
        Me.mskDataAlteracao.Mask = "DD/MM/YYYY"
        Me.mskDataAlteracao.Name = "mskDataAlteracao"
        Me.mskDataAlteracao.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDataAlteracao.Size = New System.Drawing.Size(165, 20)
        Me.mskDataAlteracao.TabIndex = 1
        '
        'frmMateriaisFonteReferencia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(747, 373)
        Me.Controls.Add(Me.tabMaterial)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 990620000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMateriaisFonteReferencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Itens de Referência para Obras"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMaterial.ResumeLayout(False)
        Me.tabInformacoesMaterial.ResumeLayout(False)
        Me.tabInformacoesMaterial.PerformLayout()
        CType(Me.mskUnidadeMedida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDescricaoAbreviada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoEnvioTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIdFonteReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabHistoricoMaterial.ResumeLayout(False)
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskJustificativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents tabMaterial As SUControls.SUTab
    Friend WithEvents tabInformacoesMaterial As System.Windows.Forms.TabPage
    Friend WithEvents tabHistoricoMaterial As System.Windows.Forms.TabPage
    Friend WithEvents mskUnidadeMedida As SUControls.SUMask
    Friend WithEvents mskDescricaoAbreviada As SUControls.SUMask
    Friend WithEvents SuLabel1 As SUControls.SULabel
    Friend WithEvents txtDescricaoMaterial As SUControls.SUTextBox
    Friend WithEvents mskCodigoEnvioTCE As SUControls.SUMask
    Friend WithEvents mskCodigoMaterial As SUControls.SUMask
    Friend WithEvents mskIdFonteReferencia As SUControls.SUMask
    Public WithEvents mskDataAlteracao As SUControls.SUMask
    Public WithEvents mskJustificativa As SUControls.SUMask
    Public WithEvents trgHistorico As SUControls.SUGrid
End Class
