<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoEfetividade
    Inherits Torravo.GP.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoEfetividade))
        Dim ButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim ButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim ButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim ButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkPadraoINSS = New SUControls.SUCheckBox()
        Me.cboMotivo = New SUControls.SUComboBox()
        Me.cboTipoMovimento = New SUControls.SUComboBox()
        Me.cboTempoServico = New SUControls.SUComboBox()
        Me.txtsgTipoEfetividade = New SUControls.SUMask()
        Me.cmdProximoForma = New SUControls.SUFocusButton()
        Me.cmdFormaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroForma = New SUControls.SUFocusButton()
        Me.cmdUltimoForma = New SUControls.SUFocusButton()
        Me.mskcdTipoEfetividade = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsTipoEfetividade = New SUControls.SUMask()
        Me.lblSequencia_002 = New SUControls.SULabel()
        Me.lblSequencia_000 = New SUControls.SULabel()
        Me.lblSequencia_001 = New SUControls.SULabel()
        CType(Me.txtsgTipoEfetividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoEfetividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsTipoEfetividade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkPadraoINSS
        '
        Me.chkPadraoINSS.BackColor = System.Drawing.SystemColors.Control
        Me.chkPadraoINSS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPadraoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPadraoINSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPadraoINSS.Location = New System.Drawing.Point(346, 108)
        Me.chkPadraoINSS.Name = "chkPadraoINSS"
        Me.chkPadraoINSS.Size = New System.Drawing.Size(198, 19)
        Me.chkPadraoINSS.TabIndex = 3
        Me.chkPadraoINSS.Text = "&Apuração Padrão de INSS(365/30):"
        Me.chkPadraoINSS.UseVisualStyleBackColor = False
        '
        'cboMotivo
        '
        Me.cboMotivo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMotivo.Location = New System.Drawing.Point(116, 201)
        Me.cboMotivo.Name = "cboMotivo"
        Me.cboMotivo.Size = New System.Drawing.Size(331, 21)
        Me.cboMotivo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboMotivo.TabIndex = 6
        '
        'cboTipoMovimento
        '
        Me.cboTipoMovimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoMovimento.Location = New System.Drawing.Point(116, 169)
        Me.cboTipoMovimento.Name = "cboTipoMovimento"
        Me.cboTipoMovimento.Size = New System.Drawing.Size(329, 21)
        Me.cboTipoMovimento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoMovimento.TabIndex = 5
        '
        'cboTempoServico
        '
        Me.cboTempoServico.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTempoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTempoServico.Location = New System.Drawing.Point(116, 135)
        Me.cboTempoServico.Name = "cboTempoServico"
        Me.cboTempoServico.Size = New System.Drawing.Size(201, 21)
        Me.cboTempoServico.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTempoServico.TabIndex = 4
        '
        'txtsgTipoEfetividade
        '
        Me.txtsgTipoEfetividade.Caption = "Sigla:"
        Me.txtsgTipoEfetividade.ConsiderNullAsZero = False
        Me.txtsgTipoEfetividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsgTipoEfetividade.KeyPreview = True
        Me.txtsgTipoEfetividade.Location = New System.Drawing.Point(80, 103)
        Me.txtsgTipoEfetividade.MaxLength = 5
        Me.txtsgTipoEfetividade.Name = "txtsgTipoEfetividade"
        Me.txtsgTipoEfetividade.Size = New System.Drawing.Size(91, 20)
        Me.txtsgTipoEfetividade.TabIndex = 2
        '
        'cmdProximoForma
        '
        Me.cmdProximoForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoForma.Image = CType(resources.GetObject("cmdProximoForma.Image"), System.Drawing.Image)
        Me.cmdProximoForma.Location = New System.Drawing.Point(207, 44)
        Me.cmdProximoForma.Name = "cmdProximoForma"
        Me.cmdProximoForma.Picture = CType(resources.GetObject("cmdProximoForma.Picture"), System.Drawing.Image)
        Me.cmdProximoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoForma.TabIndex = 7
        Me.cmdProximoForma.TabStop = False
        Me.cmdProximoForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoForma.UseVisualStyleBackColor = False
        '
        'cmdFormaAnterior
        '
        Me.cmdFormaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFormaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFormaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaAnterior.Image = CType(resources.GetObject("cmdFormaAnterior.Image"), System.Drawing.Image)
        Me.cmdFormaAnterior.Location = New System.Drawing.Point(191, 44)
        Me.cmdFormaAnterior.Name = "cmdFormaAnterior"
        Me.cmdFormaAnterior.Picture = CType(resources.GetObject("cmdFormaAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFormaAnterior.TabIndex = 8
        Me.cmdFormaAnterior.TabStop = False
        Me.cmdFormaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFormaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroForma
        '
        Me.cmdPrimeiroForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroForma.Image = CType(resources.GetObject("cmdPrimeiroForma.Image"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Location = New System.Drawing.Point(175, 44)
        Me.cmdPrimeiroForma.Name = "cmdPrimeiroForma"
        Me.cmdPrimeiroForma.Picture = CType(resources.GetObject("cmdPrimeiroForma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroForma.TabIndex = 14
        Me.cmdPrimeiroForma.TabStop = False
        Me.cmdPrimeiroForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroForma.UseVisualStyleBackColor = False
        '
        'cmdUltimoForma
        '
        Me.cmdUltimoForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoForma.Image = CType(resources.GetObject("cmdUltimoForma.Image"), System.Drawing.Image)
        Me.cmdUltimoForma.Location = New System.Drawing.Point(223, 44)
        Me.cmdUltimoForma.Name = "cmdUltimoForma"
        Me.cmdUltimoForma.Picture = CType(resources.GetObject("cmdUltimoForma.Picture"), System.Drawing.Image)
        Me.cmdUltimoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoForma.TabIndex = 9
        Me.cmdUltimoForma.TabStop = False
        Me.cmdUltimoForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoForma.UseVisualStyleBackColor = False
        '
        'mskcdTipoEfetividade
        '
        Me.mskcdTipoEfetividade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoEfetividade.Caption = "Código:"
        Me.mskcdTipoEfetividade.ConsiderNullAsZero = False
        Me.mskcdTipoEfetividade.DataType = SUControls.SUMaskDataType.precInteger
        Me.mskcdTipoEfetividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoEfetividade.HelpButton = True
        Me.mskcdTipoEfetividade.KeyPreview = True
        Me.mskcdTipoEfetividade.Location = New System.Drawing.Point(72, 44)
        Me.mskcdTipoEfetividade.Mask = "###0"
        Me.mskcdTipoEfetividade.Name = "mskcdTipoEfetividade"
        Me.mskcdTipoEfetividade.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdTipoEfetividade.Size = New System.Drawing.Size(104, 20)
        Me.mskcdTipoEfetividade.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton1.AccessKey = "G"
        ButtonBarButton1.Default = True
        ButtonBarButton1.Enabled = False
        ButtonBarButton1.Text = "Grava"
        ButtonBarButton2.AccessKey = "E"
        ButtonBarButton2.CausesValidation = False
        ButtonBarButton2.Default = True
        ButtonBarButton2.Enabled = False
        ButtonBarButton2.Text = "Exclui"
        ButtonBarButton3.AccessKey = "I"
        ButtonBarButton3.Default = True
        ButtonBarButton3.Text = "Imprime"
        ButtonBarButton4.AccessKey = "L"
        ButtonBarButton4.CausesValidation = False
        ButtonBarButton4.Default = True
        ButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(551, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'txtDsTipoEfetividade
        '
        Me.txtDsTipoEfetividade.Caption = "Descrição:"
        Me.txtDsTipoEfetividade.ConsiderNullAsZero = False
        Me.txtDsTipoEfetividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsTipoEfetividade.KeyPreview = True
        Me.txtDsTipoEfetividade.Location = New System.Drawing.Point(56, 74)
        Me.txtDsTipoEfetividade.MaxLength = 70
        Me.txtDsTipoEfetividade.Name = "txtDsTipoEfetividade"
        Me.txtDsTipoEfetividade.Size = New System.Drawing.Size(487, 20)
        Me.txtDsTipoEfetividade.TabIndex = 1
        '
        'lblSequencia_002
        '
        Me.lblSequencia_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia_002.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSequencia_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia_002.Location = New System.Drawing.Point(9, 203)
        Me.lblSequencia_002.Name = "lblSequencia_002"
        Me.lblSequencia_002.Size = New System.Drawing.Size(105, 19)
        Me.lblSequencia_002.TabIndex = 11
        Me.lblSequencia_002.Text = "Motivo:"
        Me.lblSequencia_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSequencia_000
        '
        Me.lblSequencia_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSequencia_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia_000.Location = New System.Drawing.Point(9, 171)
        Me.lblSequencia_000.Name = "lblSequencia_000"
        Me.lblSequencia_000.Size = New System.Drawing.Size(105, 19)
        Me.lblSequencia_000.TabIndex = 12
        Me.lblSequencia_000.Text = "Tipo de Movimento:"
        Me.lblSequencia_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSequencia_001
        '
        Me.lblSequencia_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSequencia_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia_001.Location = New System.Drawing.Point(16, 137)
        Me.lblSequencia_001.Name = "lblSequencia_001"
        Me.lblSequencia_001.Size = New System.Drawing.Size(97, 19)
        Me.lblSequencia_001.TabIndex = 13
        Me.lblSequencia_001.Text = "Tempo de Serviço:"
        Me.lblSequencia_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTipoEfetividade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(551, 251)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkPadraoINSS)
        Me.Controls.Add(Me.cboMotivo)
        Me.Controls.Add(Me.cboTipoMovimento)
        Me.Controls.Add(Me.cboTempoServico)
        Me.Controls.Add(Me.txtsgTipoEfetividade)
        Me.Controls.Add(Me.cmdProximoForma)
        Me.Controls.Add(Me.cmdFormaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroForma)
        Me.Controls.Add(Me.cmdUltimoForma)
        Me.Controls.Add(Me.mskcdTipoEfetividade)
        Me.Controls.Add(Me.txtDsTipoEfetividade)
        Me.Controls.Add(Me.lblSequencia_002)
        Me.Controls.Add(Me.lblSequencia_000)
        Me.Controls.Add(Me.lblSequencia_001)
        Me.HelpContextID = 785000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(289, 93)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoEfetividade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Efetividade"
        CType(Me.txtsgTipoEfetividade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoEfetividade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsTipoEfetividade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkPadraoINSS As SUControls.SUCheckBox
    Public WithEvents cboMotivo As SUControls.SUComboBox
    Public WithEvents cboTipoMovimento As SUControls.SUComboBox
    Public WithEvents cboTempoServico As SUControls.SUComboBox
    Public WithEvents txtsgTipoEfetividade As SUControls.SUMask
    Public WithEvents cmdProximoForma As SUControls.SUFocusButton
    Public WithEvents cmdFormaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroForma As SUControls.SUFocusButton
    Public WithEvents cmdUltimoForma As SUControls.SUFocusButton
    Public WithEvents mskcdTipoEfetividade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsTipoEfetividade As SUControls.SUMask
    Public WithEvents lblSequencia_002 As SUControls.SULabel
    Public WithEvents lblSequencia_000 As SUControls.SULabel
    Public WithEvents lblSequencia_001 As SUControls.SULabel
End Class
