<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPLotacaoOrganograma
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.frmOptMascara = New SUControls.SUFrame()
        Me.optComMascara = New SUControls.SUOptionButton()
        Me.optSemMascara = New SUControls.SUOptionButton()
        Me.chkSiglaLotacao = New SUControls.SUCheckBox()
        Me.optNmLotacao = New SUControls.SUOptionButton()
        Me.optCdLotacao = New SUControls.SUOptionButton()
        Me.mskCdNivel = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblOrganogramaPrincipal = New SUControls.SULabel()
        Me.labelOrgPrincipal = New SUControls.SULabel()
        Me.Frame1.SuspendLayout
        Me.frmOptMascara.SuspendLayout
        CType(Me.mskCdNivel,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.frmOptMascara)
        Me.Frame1.Controls.Add(Me.chkSiglaLotacao)
        Me.Frame1.Controls.Add(Me.optNmLotacao)
        Me.Frame1.Controls.Add(Me.optCdLotacao)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 96)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(401, 113)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = false
        Me.Frame1.Text = "Gerar Departamento Interno com"
        '
        'frmOptMascara
        '
        Me.frmOptMascara.BackColor = System.Drawing.SystemColors.Control
        Me.frmOptMascara.Controls.Add(Me.optComMascara)
        Me.frmOptMascara.Controls.Add(Me.optSemMascara)
        Me.frmOptMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.frmOptMascara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmOptMascara.Location = New System.Drawing.Point(32, 52)
        Me.frmOptMascara.Name = "frmOptMascara"
        Me.frmOptMascara.Size = New System.Drawing.Size(137, 57)
        Me.frmOptMascara.TabIndex = 3
        '
        'optComMascara
        '
        Me.optComMascara.BackColor = System.Drawing.SystemColors.Control
        Me.optComMascara.CausesValidation = false
        Me.optComMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optComMascara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optComMascara.Location = New System.Drawing.Point(16, 8)
        Me.optComMascara.Name = "optComMascara"
        Me.optComMascara.Size = New System.Drawing.Size(119, 18)
        Me.optComMascara.TabIndex = 3
        Me.optComMascara.TabStop = true
        Me.optComMascara.Tag = "2"
        Me.optComMascara.Text = "Com Máscara"
        Me.optComMascara.UseVisualStyleBackColor = false
        '
        'optSemMascara
        '
        Me.optSemMascara.BackColor = System.Drawing.SystemColors.Control
        Me.optSemMascara.CausesValidation = false
        Me.optSemMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optSemMascara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSemMascara.Location = New System.Drawing.Point(16, 32)
        Me.optSemMascara.Name = "optSemMascara"
        Me.optSemMascara.Size = New System.Drawing.Size(119, 18)
        Me.optSemMascara.TabIndex = 4
        Me.optSemMascara.TabStop = true
        Me.optSemMascara.Tag = "2"
        Me.optSemMascara.Text = "Sem Máscara"
        Me.optSemMascara.UseVisualStyleBackColor = false
        '
        'chkSiglaLotacao
        '
        Me.chkSiglaLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkSiglaLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkSiglaLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSiglaLotacao.Location = New System.Drawing.Point(244, 59)
        Me.chkSiglaLotacao.Name = "chkSiglaLotacao"
        Me.chkSiglaLotacao.Size = New System.Drawing.Size(143, 19)
        Me.chkSiglaLotacao.TabIndex = 6
        Me.chkSiglaLotacao.Text = "Sigla da Lotação"
        Me.chkSiglaLotacao.UseVisualStyleBackColor = false
        '
        'optNmLotacao
        '
        Me.optNmLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optNmLotacao.CausesValidation = false
        Me.optNmLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optNmLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNmLotacao.Location = New System.Drawing.Point(232, 32)
        Me.optNmLotacao.Name = "optNmLotacao"
        Me.optNmLotacao.Size = New System.Drawing.Size(143, 18)
        Me.optNmLotacao.TabIndex = 5
        Me.optNmLotacao.TabStop = true
        Me.optNmLotacao.Tag = "1"
        Me.optNmLotacao.Text = "Nome da Lotação"
        Me.optNmLotacao.UseVisualStyleBackColor = false
        '
        'optCdLotacao
        '
        Me.optCdLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optCdLotacao.CausesValidation = false
        Me.optCdLotacao.Checked = true
        Me.optCdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optCdLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCdLotacao.Location = New System.Drawing.Point(32, 32)
        Me.optCdLotacao.Name = "optCdLotacao"
        Me.optCdLotacao.Size = New System.Drawing.Size(135, 18)
        Me.optCdLotacao.TabIndex = 2
        Me.optCdLotacao.TabStop = true
        Me.optCdLotacao.Tag = "1"
        Me.optCdLotacao.Text = "Código da Lotação"
        Me.optCdLotacao.UseVisualStyleBackColor = false
        '
        'mskCdNivel
        '
        Me.mskCdNivel.Alignment = SUControls.SUMaskAlignment.CENTER_ALIGNMENT
        Me.mskCdNivel.Caption = "Nível:"
        Me.mskCdNivel.ConsiderNullAsZero = false
        Me.mskCdNivel.DataType = SUControls.SUMaskDataType.LOVTYPE
        Me.mskCdNivel.DescriptionLength = 20
        Me.mskCdNivel.DisableCaptionDescription = false
        Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskCdNivel.HelpButton = true
        Me.mskCdNivel.KeyPreview = true
        Me.mskCdNivel.Location = New System.Drawing.Point(92, 63)
        Me.mskCdNivel.Mask = "#0"
        Me.mskCdNivel.Name = "mskCdNivel"
        Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.HORIZONTAL
        Me.mskCdNivel.Size = New System.Drawing.Size(311, 20)
        Me.mskCdNivel.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton3.AccessKey = "G"
        SUButtonBarButton3.[Default] = true
        SUButtonBarButton3.Text = "Grava"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = false
        SUButtonBarButton4.[Default] = true
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(435, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'lblOrganogramaPrincipal
        '
        Me.lblOrganogramaPrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrganogramaPrincipal.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblOrganogramaPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblOrganogramaPrincipal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrganogramaPrincipal.Location = New System.Drawing.Point(136, 40)
        Me.lblOrganogramaPrincipal.Name = "lblOrganogramaPrincipal"
        Me.lblOrganogramaPrincipal.Size = New System.Drawing.Size(270, 13)
        Me.lblOrganogramaPrincipal.TabIndex = 8
        '
        'labelOrgPrincipal
        '
        Me.labelOrgPrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.labelOrgPrincipal.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.labelOrgPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.labelOrgPrincipal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelOrgPrincipal.Location = New System.Drawing.Point(-1, 40)
        Me.labelOrgPrincipal.Name = "labelOrgPrincipal"
        Me.labelOrgPrincipal.Size = New System.Drawing.Size(126, 13)
        Me.labelOrgPrincipal.TabIndex = 9
        Me.labelOrgPrincipal.Text = "Organograma Principal:"
        Me.labelOrgPrincipal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTCSPLotacaoOrganograma
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(435, 226)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.mskCdNivel)
        Me.Controls.Add(Me.lblOrganogramaPrincipal)
        Me.Controls.Add(Me.labelOrgPrincipal)
        Me.HelpContextID = 881000
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(187, 242)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmTCSPLotacaoOrganograma"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lotação do Organograma"
        Me.Frame1.ResumeLayout(false)
        Me.frmOptMascara.ResumeLayout(false)
        CType(Me.mskCdNivel,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents frmOptMascara As SUControls.SUFrame
    Public WithEvents optComMascara As SUControls.SUOptionButton
    Public WithEvents optSemMascara As SUControls.SUOptionButton
    Public WithEvents chkSiglaLotacao As SUControls.SUCheckBox
    Public WithEvents optNmLotacao As SUControls.SUOptionButton
    Public WithEvents optCdLotacao As SUControls.SUOptionButton
    Public WithEvents mskCdNivel As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblOrganogramaPrincipal As SUControls.SULabel
    Public WithEvents labelOrgPrincipal As SUControls.SULabel
End Class
