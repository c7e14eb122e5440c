<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPAAvaliacaoAcao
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskQtdRealizada = New SUControls.SUMask
        Me.mskJustificativa = New SUControls.SUMask
        Me.mskCdAcao = New SUControls.SUMask
        Me.mskFuncional = New SUControls.SUMask
        Me.mskDtAvaliacao = New SUControls.SUMask
        Me.mskProvidencia = New SUControls.SUMask
        Me.mskRestricoes = New SUControls.SUMask
        Me.mskUnidade = New SUControls.SUMask
        Me.mskProduto = New SUControls.SUMask
        Me.mskvlLiquidado = New SUControls.SUMask
        Me.mskqdtEstimada = New SUControls.SUMask
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtdRealizada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskJustificativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAcao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAvaliacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskProvidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskRestricoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlLiquidado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqdtEstimada, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(627, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'mskQtdRealizada
        '
        Me.mskQtdRealizada.Alignment = SUControls.SUMaskAlignment.suMaskLeftAlligment
        Me.mskQtdRealizada.Caption = "Quantidade Realizada:"
        Me.mskQtdRealizada.ConsiderNullAsZero = False
        Me.mskQtdRealizada.DataType = Global.SUControls.SUMaskDataType.suMaskDataNumeric
        Me.mskQtdRealizada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtdRealizada.KeyPreview = True
        Me.mskQtdRealizada.Location = New System.Drawing.Point(16, 168)
        Me.mskQtdRealizada.Mask = "########,##"
        Me.mskQtdRealizada.Name = "mskQtdRealizada"
        Me.mskQtdRealizada.Required = True
        Me.mskQtdRealizada.Size = New System.Drawing.Size(200, 22)
        Me.mskQtdRealizada.TabIndex = 4
        '
        'mskJustificativa
        '
        Me.mskJustificativa.Caption = "Justificativa:"
        Me.mskJustificativa.ConsiderNullAsZero = False
        Me.mskJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskJustificativa.KeyPreview = True
        Me.mskJustificativa.Location = New System.Drawing.Point(64, 193)
        Me.mskJustificativa.MaxLength = 1000
        Me.mskJustificativa.MultiLine = True
        Me.mskJustificativa.Name = "mskJustificativa"
        Me.mskJustificativa.Size = New System.Drawing.Size(549, 59)
        Me.mskJustificativa.TabIndex = 5
        '
        'mskCdAcao
        '
        Me.mskCdAcao.Alignment = SUControls.SUMaskAlignment.suMaskLeftAlligment
        Me.mskCdAcao.Caption = "Ação:"
        Me.mskCdAcao.ConsiderNullAsZero = False
        Me.mskCdAcao.DescriptionLength = 38
        Me.mskCdAcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAcao.KeyPreview = True
        Me.mskCdAcao.Location = New System.Drawing.Point(96, 45)
        Me.mskCdAcao.MaxLength = 32767
        Me.mskCdAcao.Name = "mskCdAcao"
        Me.mskCdAcao.Size = New System.Drawing.Size(517, 20)
        Me.mskCdAcao.TabIndex = 0
        '
        'mskFuncional
        '
        Me.mskFuncional.Alignment = SUControls.SUMaskAlignment.suMaskLeftAlligment
        Me.mskFuncional.Caption = "Classif. Instit. / Funcional:"
        Me.mskFuncional.ConsiderNullAsZero = False
        Me.mskFuncional.DescriptionLength = 35
        Me.mskFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFuncional.KeyPreview = True
        Me.mskFuncional.Location = New System.Drawing.Point(0, 70)
        Me.mskFuncional.MaxLength = 30
        Me.mskFuncional.Name = "mskFuncional"
        Me.mskFuncional.Size = New System.Drawing.Size(613, 20)
        Me.mskFuncional.TabIndex = 1
        '
        'mskDtAvaliacao
        '
        Me.mskDtAvaliacao.Caption = "Data de Avaliação:"
        Me.mskDtAvaliacao.ConsiderNullAsZero = False
        Me.mskDtAvaliacao.DataType = Global.SUControls.SUMaskDataType.suMaskDataDate
        Me.mskDtAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAvaliacao.HelpButton = True
        Me.mskDtAvaliacao.KeyPreview = True
        Me.mskDtAvaliacao.Location = New System.Drawing.Point(32, 144)
        Me.mskDtAvaliacao.Mask = "DD/MM/YYYY"
        Me.mskDtAvaliacao.Name = "mskDtAvaliacao"
        Me.mskDtAvaliacao.Required = True
        Me.mskDtAvaliacao.Size = New System.Drawing.Size(202, 22)
        Me.mskDtAvaliacao.TabIndex = 2
        Me.mskDtAvaliacao.Version = Global.SUControls.SUMaskButton.suMaskButtonCalendar
        '
        'mskProvidencia
        '
        Me.mskProvidencia.Caption = "Providências:"
        Me.mskProvidencia.ConsiderNullAsZero = False
        Me.mskProvidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskProvidencia.KeyPreview = True
        Me.mskProvidencia.Location = New System.Drawing.Point(60, 256)
        Me.mskProvidencia.MaxLength = 1000
        Me.mskProvidencia.MultiLine = True
        Me.mskProvidencia.Name = "mskProvidencia"
        Me.mskProvidencia.Size = New System.Drawing.Size(553, 59)
        Me.mskProvidencia.TabIndex = 6
        '
        'mskRestricoes
        '
        Me.mskRestricoes.Caption = "Restrições:"
        Me.mskRestricoes.ConsiderNullAsZero = False
        Me.mskRestricoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskRestricoes.KeyPreview = True
        Me.mskRestricoes.Location = New System.Drawing.Point(68, 320)
        Me.mskRestricoes.MaxLength = 1000
        Me.mskRestricoes.MultiLine = True
        Me.mskRestricoes.Name = "mskRestricoes"
        Me.mskRestricoes.Size = New System.Drawing.Size(545, 59)
        Me.mskRestricoes.TabIndex = 7
        '
        'mskUnidade
        '
        Me.mskUnidade.Alignment = SUControls.SUMaskAlignment.suMaskRightAlligment
        Me.mskUnidade.Caption = "Unidade:"
        Me.mskUnidade.ConsiderNullAsZero = False
        Me.mskUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUnidade.KeyPreview = True
        Me.mskUnidade.Location = New System.Drawing.Point(80, 119)
        Me.mskUnidade.MaxLength = 32767
        Me.mskUnidade.Name = "mskUnidade"
        Me.mskUnidade.Size = New System.Drawing.Size(113, 20)
        Me.mskUnidade.TabIndex = 9
        '
        'mskProduto
        '
        Me.mskProduto.Alignment = SUControls.SUMaskAlignment.suMaskRightAlligment
        Me.mskProduto.Caption = "Produto:"
        Me.mskProduto.ConsiderNullAsZero = False
        Me.mskProduto.DescriptionLength = 40
        Me.mskProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskProduto.KeyPreview = True
        Me.mskProduto.Location = New System.Drawing.Point(84, 95)
        Me.mskProduto.MaxLength = 32767
        Me.mskProduto.Name = "mskProduto"
        Me.mskProduto.Size = New System.Drawing.Size(529, 20)
        Me.mskProduto.TabIndex = 10
        '
        'mskvlLiquidado
        '
        Me.mskvlLiquidado.Alignment = SUControls.SUMaskAlignment.suMaskRightAlligment
        Me.mskvlLiquidado.Caption = "Valor Liquidado:"
        Me.mskvlLiquidado.ConsiderNullAsZero = False
        Me.mskvlLiquidado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlLiquidado.KeyPreview = True
        Me.mskvlLiquidado.Location = New System.Drawing.Point(442, 119)
        Me.mskvlLiquidado.MaxLength = 32767
        Me.mskvlLiquidado.Name = "mskvlLiquidado"
        Me.mskvlLiquidado.Size = New System.Drawing.Size(171, 20)
        Me.mskvlLiquidado.TabIndex = 11
        Me.mskvlLiquidado.Visible = False
        '
        'mskqdtEstimada
        '
        Me.mskqdtEstimada.Alignment = SUControls.SUMaskAlignment.suMaskRightAlligment
        Me.mskqdtEstimada.Caption = "Quantidade Estimada:"
        Me.mskqdtEstimada.ConsiderNullAsZero = False
        Me.mskqdtEstimada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqdtEstimada.KeyPreview = True
        Me.mskqdtEstimada.Location = New System.Drawing.Point(212, 119)
        Me.mskqdtEstimada.MaxLength = 32767
        Me.mskqdtEstimada.Name = "mskqdtEstimada"
        Me.mskqdtEstimada.Size = New System.Drawing.Size(211, 20)
        Me.mskqdtEstimada.TabIndex = 12
        Me.mskqdtEstimada.Visible = False
        '
        'frmPPAAvaliacaoAcao
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(627, 383)
        Me.Controls.Add(Me.mskqdtEstimada)
        Me.Controls.Add(Me.mskvlLiquidado)
        Me.Controls.Add(Me.mskProduto)
        Me.Controls.Add(Me.mskUnidade)
        Me.Controls.Add(Me.mskRestricoes)
        Me.Controls.Add(Me.mskProvidencia)
        Me.Controls.Add(Me.mskDtAvaliacao)
        Me.Controls.Add(Me.mskFuncional)
        Me.Controls.Add(Me.mskCdAcao)
        Me.Controls.Add(Me.mskQtdRealizada)
        Me.Controls.Add(Me.mskJustificativa)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(249, 121)
        Me.MaxButton = False
        Me.Name = "frmPPAAvaliacaoAcao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Avaliação das Ações"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtdRealizada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskJustificativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAcao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAvaliacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskProvidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskRestricoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlLiquidado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqdtEstimada, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskQtdRealizada As SUControls.SUMask
    Public WithEvents mskJustificativa As SUControls.SUMask
    Public WithEvents mskCdAcao As SUControls.SUMask
    Public WithEvents mskFuncional As SUControls.SUMask
    Public WithEvents mskDtAvaliacao As SUControls.SUMask
    Public WithEvents mskProvidencia As SUControls.SUMask
    Public WithEvents mskRestricoes As SUControls.SUMask
    Public WithEvents mskUnidade As SUControls.SUMask
    Public WithEvents mskProduto As SUControls.SUMask
    Public WithEvents mskvlLiquidado As SUControls.SUMask
    Public WithEvents mskqdtEstimada As SUControls.SUMask
End Class
