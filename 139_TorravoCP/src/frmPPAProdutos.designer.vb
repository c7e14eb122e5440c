<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPAProdutos
    Inherits SUControls.SUForm

    'Base overrides dispose to clean up the component list.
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        Me.InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPAProdutos))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frameProduto = New SUControls.SUFrame()
        Me.txtdsProduto = New SUControls.SUMask()
        Me.txtunProduto = New SUControls.SUMask()
        Me.mskcdProduto = New SUControls.SUMask()
        Me.mskcdUnidade = New SUControls.SUMask()
        Me.frmSituacao = New SUControls.SUFrame()
        Me.lblOperacao = New SUControls.SULabel()
        Me.framePPA = New SUControls.SUFrame()
        Me.mskNrVersao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.frameProduto.SuspendLayout()
        CType(Me.txtdsProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtunProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmSituacao.SuspendLayout()
        Me.framePPA.SuspendLayout()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frameProduto
        '
        Me.frameProduto.BackColor = System.Drawing.SystemColors.Control
        Me.frameProduto.Controls.Add(Me.txtdsProduto)
        Me.frameProduto.Controls.Add(Me.txtunProduto)
        Me.frameProduto.Controls.Add(Me.mskcdProduto)
        Me.frameProduto.Controls.Add(Me.mskcdUnidade)
        Me.frameProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameProduto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameProduto.Location = New System.Drawing.Point(4, 98)
        Me.frameProduto.Name = "frameProduto"
        Me.frameProduto.Size = New System.Drawing.Size(821, 93)
        Me.frameProduto.TabIndex = 2
        Me.frameProduto.TabStop = False
        Me.frameProduto.Text = " Produto "
        '
        'txtdsProduto
        '
        Me.txtdsProduto.Caption = "Descrição:"
        Me.txtdsProduto.ConsiderNullAsZero = False
        Me.txtdsProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsProduto.KeyPreview = True
        Me.txtdsProduto.Location = New System.Drawing.Point(52, 64)
        Me.txtdsProduto.MaxLength = 50
        Me.txtdsProduto.Name = "txtdsProduto"
        Me.txtdsProduto.Size = New System.Drawing.Size(429, 20)
        Me.txtdsProduto.TabIndex = 5
        '
        'txtunProduto
        '
        Me.txtunProduto.Caption = "Unidade de Medida:"
        Me.txtunProduto.ConsiderNullAsZero = False
        Me.txtunProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtunProduto.KeyPreview = True
        Me.txtunProduto.Location = New System.Drawing.Point(8, 40)
        Me.txtunProduto.MaxLength = 12
        Me.txtunProduto.Name = "txtunProduto"
        Me.txtunProduto.Size = New System.Drawing.Size(209, 20)
        Me.txtunProduto.TabIndex = 3
        '
        'mskcdProduto
        '
        Me.mskcdProduto.Alignment = SUControls.SUMaskAlignment.supMaskRight
        Me.mskcdProduto.Caption = "Código:"
        Me.mskcdProduto.ConsiderNullAsZero = False
        Me.mskcdProduto.DataType = SUControls.SUMaskDataType.supMaskDataInteger
        Me.mskcdProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProduto.HelpButton = True
        Me.mskcdProduto.KeyPreview = True
        Me.mskcdProduto.Location = New System.Drawing.Point(68, 16)
        Me.mskcdProduto.Mask = "######"
        Me.mskcdProduto.Name = "mskcdProduto"
        Me.mskcdProduto.Scrollbars = SUControls.SUMaskScrollbars.supMaskRight
        Me.mskcdProduto.Size = New System.Drawing.Size(114, 20)
        Me.mskcdProduto.TabIndex = 2
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Alignment = SUControls.SUMaskAlignment.supMaskRight
        Me.mskcdUnidade.Caption = "Unidade de Medida:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.supMaskDataInteger
        Me.mskcdUnidade.DescriptionLength = 35
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.KeyPreview = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(228, 40)
        Me.mskcdUnidade.Mask = "####"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Size = New System.Drawing.Size(557, 20)
        Me.mskcdUnidade.TabIndex = 4
        Me.mskcdUnidade.Visible = False
        '
        'frmSituacao
        '
        Me.frmSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.frmSituacao.Controls.Add(Me.lblOperacao)
        Me.frmSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSituacao.Location = New System.Drawing.Point(534, 40)
        Me.frmSituacao.Name = "frmSituacao"
        Me.frmSituacao.Size = New System.Drawing.Size(291, 53)
        Me.frmSituacao.TabIndex = 7
        Me.frmSituacao.TabStop = False
        Me.frmSituacao.Text = " Situação "
        '
        'lblOperacao
        '
        Me.lblOperacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblOperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOperacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOperacao.Location = New System.Drawing.Point(12, 20)
        Me.lblOperacao.Name = "lblOperacao"
        Me.lblOperacao.Size = New System.Drawing.Size(269, 17)
        Me.lblOperacao.TabIndex = 8
        '
        'framePPA
        '
        Me.framePPA.BackColor = System.Drawing.SystemColors.Control
        Me.framePPA.Controls.Add(Me.mskNrVersao)
        Me.framePPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.framePPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.framePPA.Location = New System.Drawing.Point(4, 40)
        Me.framePPA.Name = "framePPA"
        Me.framePPA.Size = New System.Drawing.Size(525, 53)
        Me.framePPA.TabIndex = 0
        Me.framePPA.TabStop = False
        Me.framePPA.Text = " PPA "
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = SUControls.SUMaskAlignment.supMaskRight
        Me.mskNrVersao.Caption = "Nº da Versão:"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.DataType = SUControls.SUMaskDataType.supMaskDataInteger
        Me.mskNrVersao.DescriptionLength = 30
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.HelpButton = True
        Me.mskNrVersao.KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(39, 20)
        Me.mskNrVersao.Mask = "####"
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(471, 20)
        Me.mskNrVersao.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "N"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Insere"
        SuButtonBarButton5.AccessKey = "A"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Altera"
        SuButtonBarButton6.AccessKey = "X"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Extingue"
        SuButtonBarButton7.AccessKey = "L"
        SuButtonBarButton7.CausesValidation = False
        SuButtonBarButton7.Default = True
        SuButtonBarButton7.SeparatorAfter = True
        SuButtonBarButton7.Text = "Limpa"
        SuButtonBarButton8.AccessKey = "D"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.Picture = CType(resources.GetObject("SuButtonBarButton8.Picture"), System.Drawing.Image)
        SuButtonBarButton8.SeparatorAfter = True
        SuButtonBarButton8.Text = "Desfaz"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
        SuButtonBarButton9.SeparatorAfter = True
        SuButtonBarButton9.Text = "Bloqueado"
        SuButtonBarButton10.AccessKey = "U"
        SuButtonBarButton10.CausesValidation = False
        SuButtonBarButton10.Picture = CType(resources.GetObject("SuButtonBarButton10.Picture"), System.Drawing.Image)
        SuButtonBarButton10.Text = "Unidade de Medida"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(831, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'frmPPAProdutos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(831, 194)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frameProduto)
        Me.Controls.Add(Me.frmSituacao)
        Me.Controls.Add(Me.framePPA)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(432, 248)
        Me.MaxButton = False
        Me.Name = "frmPPAProdutos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Produto"
        Me.frameProduto.ResumeLayout(False)
        CType(Me.txtdsProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtunProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmSituacao.ResumeLayout(False)
        Me.framePPA.ResumeLayout(False)
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frameProduto As SUControls.SUFrame
    Public WithEvents txtdsProduto As SUControls.SUMask
    Public WithEvents txtunProduto As SUControls.SUMask
    Public WithEvents mskcdProduto As SUControls.SUMask
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents frmSituacao As SUControls.SUFrame
    Public WithEvents lblOperacao As SUControls.SULabel
    Public WithEvents framePPA As SUControls.SUFrame
    Public WithEvents mskNrVersao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
