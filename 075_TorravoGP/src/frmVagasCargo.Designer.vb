<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmVagasCargo
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVagasCargo))
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkQuebraTipoCargo = New SUControls.SUCheckBox()
        Me.chkImprimeQuadroOrcadas = New SUControls.SUCheckBox()
        Me.optCargoNivel = New SUControls.SUOptionButton()
        Me.chkDtAdmissao = New SUControls.SUCheckBox()
        Me.optImprimeGeral = New SUControls.SUOptionButton()
        Me.optLotacaoCargo = New SUControls.SUOptionButton()
        Me.optImprimeLotacao = New SUControls.SUOptionButton()
        Me.lstTipoCargo = New SUControls.SUListBox()
        Me.chkSemFuncionarios = New SUControls.SUCheckBox()
        Me.chkLinhaVaga = New SUControls.SUCheckBox()
        Me.mskdtReferencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkQuebraTipoCargo
        '
        Me.chkQuebraTipoCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkQuebraTipoCargo.Checked = True
        Me.chkQuebraTipoCargo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkQuebraTipoCargo.Enabled = False
        Me.chkQuebraTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuebraTipoCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQuebraTipoCargo.Location = New System.Drawing.Point(120, 64)
        Me.chkQuebraTipoCargo.Name = "chkQuebraTipoCargo"
        Me.chkQuebraTipoCargo.Size = New System.Drawing.Size(151, 21)
        Me.chkQuebraTipoCargo.TabIndex = 12
        Me.chkQuebraTipoCargo.Text = "Quebra por Tipo de Cargo"
        Me.chkQuebraTipoCargo.UseVisualStyleBackColor = False
        '
        'chkImprimeQuadroOrcadas
        '
        Me.chkImprimeQuadroOrcadas.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeQuadroOrcadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeQuadroOrcadas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeQuadroOrcadas.Location = New System.Drawing.Point(23, 193)
        Me.chkImprimeQuadroOrcadas.Name = "chkImprimeQuadroOrcadas"
        Me.chkImprimeQuadroOrcadas.Size = New System.Drawing.Size(301, 20)
        Me.chkImprimeQuadroOrcadas.TabIndex = 11
        Me.chkImprimeQuadroOrcadas.Text = "Imprimir Somente Cargo com &Quadro de Vagas Orçadas"
        Me.chkImprimeQuadroOrcadas.UseVisualStyleBackColor = False
        '
        'optCargoNivel
        '
        Me.optCargoNivel.BackColor = System.Drawing.SystemColors.Control
        Me.optCargoNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCargoNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCargoNivel.Location = New System.Drawing.Point(24, 117)
        Me.optCargoNivel.Name = "optCargoNivel"
        Me.optCargoNivel.Size = New System.Drawing.Size(226, 18)
        Me.optCargoNivel.TabIndex = 10
        Me.optCargoNivel.Text = "Imprime Cargo / Ní&vel"
        Me.optCargoNivel.UseVisualStyleBackColor = False
        '
        'chkDtAdmissao
        '
        Me.chkDtAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.chkDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDtAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDtAdmissao.Location = New System.Drawing.Point(23, 175)
        Me.chkDtAdmissao.Name = "chkDtAdmissao"
        Me.chkDtAdmissao.Size = New System.Drawing.Size(192, 20)
        Me.chkDtAdmissao.TabIndex = 9
        Me.chkDtAdmissao.Text = "Imprime &Data de Admissão"
        Me.chkDtAdmissao.UseVisualStyleBackColor = False
        '
        'optImprimeGeral
        '
        Me.optImprimeGeral.BackColor = System.Drawing.SystemColors.Control
        Me.optImprimeGeral.Checked = True
        Me.optImprimeGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImprimeGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImprimeGeral.Location = New System.Drawing.Point(24, 67)
        Me.optImprimeGeral.Name = "optImprimeGeral"
        Me.optImprimeGeral.Size = New System.Drawing.Size(105, 18)
        Me.optImprimeGeral.TabIndex = 1
        Me.optImprimeGeral.TabStop = True
        Me.optImprimeGeral.Text = "Imprime &Geral"
        Me.optImprimeGeral.UseVisualStyleBackColor = False
        '
        'optLotacaoCargo
        '
        Me.optLotacaoCargo.BackColor = System.Drawing.SystemColors.Control
        Me.optLotacaoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLotacaoCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLotacaoCargo.Location = New System.Drawing.Point(24, 100)
        Me.optLotacaoCargo.Name = "optLotacaoCargo"
        Me.optLotacaoCargo.Size = New System.Drawing.Size(208, 18)
        Me.optLotacaoCargo.TabIndex = 3
        Me.optLotacaoCargo.TabStop = True
        Me.optLotacaoCargo.Text = "I&mprime Lotação / Cargo"
        Me.optLotacaoCargo.UseVisualStyleBackColor = False
        '
        'optImprimeLotacao
        '
        Me.optImprimeLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optImprimeLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImprimeLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImprimeLotacao.Location = New System.Drawing.Point(24, 83)
        Me.optImprimeLotacao.Name = "optImprimeLotacao"
        Me.optImprimeLotacao.Size = New System.Drawing.Size(226, 18)
        Me.optImprimeLotacao.TabIndex = 2
        Me.optImprimeLotacao.Text = "Imprime Cargo / Lo&tação"
        Me.optImprimeLotacao.UseVisualStyleBackColor = False
        '
        'lstTipoCargo
        '
        Me.lstTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTipoCargo.Location = New System.Drawing.Point(25, 237)
        Me.lstTipoCargo.Name = "lstTipoCargo"
        Me.lstTipoCargo.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstTipoCargo.Size = New System.Drawing.Size(366, 95)
        Me.lstTipoCargo.TabIndex = 6
        '
        'chkSemFuncionarios
        '
        Me.chkSemFuncionarios.BackColor = System.Drawing.SystemColors.Control
        Me.chkSemFuncionarios.Checked = True
        Me.chkSemFuncionarios.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSemFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSemFuncionarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSemFuncionarios.Location = New System.Drawing.Point(23, 155)
        Me.chkSemFuncionarios.Name = "chkSemFuncionarios"
        Me.chkSemFuncionarios.Size = New System.Drawing.Size(192, 21)
        Me.chkSemFuncionarios.TabIndex = 5
        Me.chkSemFuncionarios.Text = "Imprime &Cargo Sem Funcionários"
        Me.chkSemFuncionarios.UseVisualStyleBackColor = False
        '
        'chkLinhaVaga
        '
        Me.chkLinhaVaga.BackColor = System.Drawing.SystemColors.Control
        Me.chkLinhaVaga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLinhaVaga.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLinhaVaga.Location = New System.Drawing.Point(23, 137)
        Me.chkLinhaVaga.Name = "chkLinhaVaga"
        Me.chkLinhaVaga.Size = New System.Drawing.Size(151, 21)
        Me.chkLinhaVaga.TabIndex = 4
        Me.chkLinhaVaga.Text = "Imprime Lin&ha Vaga"
        Me.chkLinhaVaga.UseVisualStyleBackColor = False
        '
        'mskdtReferencia
        '
        Me.mskdtReferencia.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskdtReferencia.Caption = "Referência:"
        Me.mskdtReferencia.ConsiderNullAsZero = False
        Me.mskdtReferencia.DataType = SUControls.SUMaskDataType.Mask
        Me.mskdtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtReferencia.KeyPreview = True
        Me.mskdtReferencia.Location = New System.Drawing.Point(17, 42)
        Me.mskdtReferencia.Mask = "MM/YYYY"
        Me.mskdtReferencia.Name = "mskdtReferencia"
        Me.mskdtReferencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtReferencia.Size = New System.Drawing.Size(122, 20)
        Me.mskdtReferencia.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton6.AccessKey = "S"
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Seleciona"
        SuButtonBarButton7.AccessKey = "I"
        SuButtonBarButton7.[Default] = True
        SuButtonBarButton7.Text = "Imprime"
        SuButtonBarButton8.AccessKey = "L"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.[Default] = True
        SuButtonBarButton8.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(411, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(22, 221)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Tipo de Cargo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmVagasCargo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(411, 341)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkQuebraTipoCargo)
        Me.Controls.Add(Me.chkImprimeQuadroOrcadas)
        Me.Controls.Add(Me.optCargoNivel)
        Me.Controls.Add(Me.chkDtAdmissao)
        Me.Controls.Add(Me.optImprimeGeral)
        Me.Controls.Add(Me.optLotacaoCargo)
        Me.Controls.Add(Me.optImprimeLotacao)
        Me.Controls.Add(Me.lstTipoCargo)
        Me.Controls.Add(Me.chkSemFuncionarios)
        Me.Controls.Add(Me.chkLinhaVaga)
        Me.Controls.Add(Me.mskdtReferencia)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 99155
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(323, 100)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVagasCargo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Vagas por Cargo"
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkQuebraTipoCargo As SUControls.SUCheckBox
    Public WithEvents chkImprimeQuadroOrcadas As SUControls.SUCheckBox
    Public WithEvents optCargoNivel As SUControls.SUOptionButton
    Public WithEvents chkDtAdmissao As SUControls.SUCheckBox
    Public WithEvents optImprimeGeral As SUControls.SUOptionButton
    Public WithEvents optLotacaoCargo As SUControls.SUOptionButton
    Public WithEvents optImprimeLotacao As SUControls.SUOptionButton
    Public WithEvents lstTipoCargo As SUControls.SUListBox
    Public WithEvents chkSemFuncionarios As SUControls.SUCheckBox
    Public WithEvents chkLinhaVaga As SUControls.SUCheckBox
    Public WithEvents mskdtReferencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
End Class
