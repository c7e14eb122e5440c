<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBac0031f
    Inherits frmBase

    'Substitui Dispose para limpar a lista de componentes.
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBac0031f))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraSelecao = New SUControls.SUFrame()
        Me.optSimular = New SUControls.SUOptionButton()
        Me.optExcluir = New SUControls.SUOptionButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.mskdtCompetenciaDe = New SUControls.SUMask()
        Me.mskdtCompetenciaAte = New SUControls.SUMask()
        Me.Label1_000 = New SUControls.SULabel()
        Me.Label_001 = New SUControls.SULabel()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.fraSelecao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetenciaDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraSelecao
        '
        Me.fraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecao.Controls.Add(Me.optSimular)
        Me.fraSelecao.Controls.Add(Me.optExcluir)
        Me.fraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecao.Location = New System.Drawing.Point(168, 104)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(205, 37)
        Me.fraSelecao.TabIndex = 9
        Me.fraSelecao.TabStop = False
        Me.fraSelecao.Text = "Opções Geração"
        '
        'optSimular
        '
        Me.optSimular.BackColor = System.Drawing.SystemColors.Control
        Me.optSimular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSimular.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSimular.Location = New System.Drawing.Point(28, 16)
        Me.optSimular.Name = "optSimular"
        Me.optSimular.Size = New System.Drawing.Size(69, 18)
        Me.optSimular.TabIndex = 11
        Me.optSimular.Text = "&Simular"
        Me.optSimular.UseVisualStyleBackColor = False
        '
        'optExcluir
        '
        Me.optExcluir.BackColor = System.Drawing.SystemColors.Control
        Me.optExcluir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExcluir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExcluir.Location = New System.Drawing.Point(108, 16)
        Me.optExcluir.Name = "optExcluir"
        Me.optExcluir.Size = New System.Drawing.Size(66, 18)
        Me.optExcluir.TabIndex = 10
        Me.optExcluir.TabStop = True
        Me.optExcluir.Text = "&Excluir"
        Me.optExcluir.UseVisualStyleBackColor = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(440, 153)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 4
        Me.cmdCancelaProcesso.TabStop = False
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = Global.VBLibrary.Threed.Constants_Alignment.vbCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlAviso.FloodType = Global.VBLibrary.Threed.Constants_FloodType.vbNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(2, 153)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = Global.VBLibrary.Threed.Constants_PictureBackgroundStyle.PictureBackgroundStretch
        Me.pnlAviso.Size = New System.Drawing.Size(432, 21)
        Me.pnlAviso.TabIndex = 1
        Me.pnlAviso.Text = "Aguarde... Atualizando"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(168, 77)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(200, 21)
        Me.cboTpCalculo.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Executa"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Seleciona"
        SuButtonBarButton6.AccessKey = "L"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(508, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpContextID = 397160
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(111, 0)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Hide
        Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
        Me.mskdtCompetencia.TabIndex = 5
        '
        'mskdtCompetenciaDe
        '
        Me.mskdtCompetenciaDe.Caption = "Data Referência De:"
        Me.mskdtCompetenciaDe.ConsiderNullAsZero = False
        Me.mskdtCompetenciaDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCompetenciaDe.Enabled = False
        Me.mskdtCompetenciaDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaDe.KeyPreview = True
        Me.mskdtCompetenciaDe.Location = New System.Drawing.Point(60, 44)
        Me.mskdtCompetenciaDe.Mask = "MM/YYYY"
        Me.mskdtCompetenciaDe.Name = "mskdtCompetenciaDe"
        Me.mskdtCompetenciaDe.Scrollbars = SUControls.SUMaskScrollbars.Hide
        Me.mskdtCompetenciaDe.Size = New System.Drawing.Size(171, 20)
        Me.mskdtCompetenciaDe.TabIndex = 7
        '
        'mskdtCompetenciaAte
        '
        Me.mskdtCompetenciaAte.Caption = "Até:"
        Me.mskdtCompetenciaAte.ConsiderNullAsZero = False
        Me.mskdtCompetenciaAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCompetenciaAte.Enabled = False
        Me.mskdtCompetenciaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaAte.KeyPreview = True
        Me.mskdtCompetenciaAte.Location = New System.Drawing.Point(240, 44)
        Me.mskdtCompetenciaAte.Mask = "MM/YYYY"
        Me.mskdtCompetenciaAte.Name = "mskdtCompetenciaAte"
        Me.mskdtCompetenciaAte.Scrollbars = SUControls.SUMaskScrollbars.Hide
        Me.mskdtCompetenciaAte.Size = New System.Drawing.Size(87, 20)
        Me.mskdtCompetenciaAte.TabIndex = 8
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(0, 4)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(106, 17)
        Me.Label1_000.TabIndex = 6
        Me.Label1_000.Text = "Data Referência De:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(81, 81)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(81, 13)
        Me.Label_001.TabIndex = 3
        Me.Label_001.Text = "Tipo Cálculo: "
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel1
        '
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(89, 81)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(81, 13)
        Me.SuLabel1.TabIndex = 3
        Me.SuLabel1.Text = "Tipo Cálculo: "
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmBac0031f
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(508, 183)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraSelecao)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.mskdtCompetenciaDe)
        Me.Controls.Add(Me.mskdtCompetenciaAte)
        Me.Controls.Add(Me.Label1_000)
        Me.Controls.Add(Me.SuLabel1)
        Me.Controls.Add(Me.Label_001)
        Me.DrawStyle = Global.VBLibrary.VBRUN.DrawStyleConstants.vbInvisible
        Me.HelpContextID = 808000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(128, 99)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBac0031f"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verba 1377 - Exclusão"
        Me.fraSelecao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetenciaDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraSelecao As SUControls.SUFrame
    Public WithEvents optSimular As SUControls.SUOptionButton
    Public WithEvents optExcluir As SUControls.SUOptionButton
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents mskdtCompetenciaDe As SUControls.SUMask
    Public WithEvents mskdtCompetenciaAte As SUControls.SUMask
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents Label_001 As SUControls.SULabel
    Public WithEvents SuLabel1 As SUControls.SULabel

End Class
