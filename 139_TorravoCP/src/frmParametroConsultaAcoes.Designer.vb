<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroConsultaAcoes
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskCdFonteRecurso = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdProjAtiv = New SUControls.SUMask()
        Me.mskCdCatEconomica = New SUControls.SUMask()
        Me.mskCdUnidade = New SUControls.SUMask()
        Me.mskCdOrgao = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.mskCodigoAplicacao = New SUControls.SUMask()
        Me.MskFuncao = New SUControls.SUMask()
        Me.MskSubFuncao = New SUControls.SUMask()
        Me.mskPrograma = New SUControls.SUMask()
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdProjAtiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCatEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskSubFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPrograma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskCdFonteRecurso
        '
        Me.mskCdFonteRecurso.Caption = "Fonte de Recursos:"
        Me.mskCdFonteRecurso.ConsiderNullAsZero = False
        Me.mskCdFonteRecurso.ConsiderNumberAsString = True
        Me.mskCdFonteRecurso.DataType = SUControls.SUMaskDataType.NumericDataType
        Me.mskCdFonteRecurso.DescriptionLength = 35
        Me.mskCdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFonteRecurso.HelpButton = True
        Me.mskCdFonteRecurso.KeyPreview = True
        Me.mskCdFonteRecurso.Location = New System.Drawing.Point(18, 226)
        Me.mskCdFonteRecurso.Mask = "####0"
        Me.mskCdFonteRecurso.Name = "mskCdFonteRecurso"
        Me.mskCdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskCdFonteRecurso.Size = New System.Drawing.Size(577, 20)
        Me.mskCdFonteRecurso.TabIndex = 8
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Consulta"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(642, 29)
        Me.sbbButtonBar.TabIndex = 10
        '
        'mskCdProjAtiv
        '
        Me.mskCdProjAtiv.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdProjAtiv.Caption = "Proj./Ativ.:"
        Me.mskCdProjAtiv.ConsiderNullAsZero = False
        Me.mskCdProjAtiv.ConsiderNumberAsString = True
        Me.mskCdProjAtiv.DescriptionLength = 35
        Me.mskCdProjAtiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdProjAtiv.HelpButton = True
        Me.mskCdProjAtiv.KeyPreview = True
        Me.mskCdProjAtiv.Location = New System.Drawing.Point(62, 179)
        Me.mskCdProjAtiv.MaxLength = 4
        Me.mskCdProjAtiv.Name = "mskCdProjAtiv"
        Me.mskCdProjAtiv.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskCdProjAtiv.Size = New System.Drawing.Size(509, 20)
        Me.mskCdProjAtiv.TabIndex = 6
        '
        'mskCdCatEconomica
        '
        Me.mskCdCatEconomica.Caption = "Natureza da Despesa:"
        Me.mskCdCatEconomica.ConsiderNullAsZero = False
        Me.mskCdCatEconomica.ConsiderNumberAsString = True
        Me.mskCdCatEconomica.DescriptionLength = 30
        Me.mskCdCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCatEconomica.HelpButton = True
        Me.mskCdCatEconomica.KeyPreview = True
        Me.mskCdCatEconomica.Location = New System.Drawing.Point(6, 203)
        Me.mskCdCatEconomica.MaxLength = 32767
        Me.mskCdCatEconomica.Name = "mskCdCatEconomica"
        Me.mskCdCatEconomica.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskCdCatEconomica.Size = New System.Drawing.Size(589, 20)
        Me.mskCdCatEconomica.TabIndex = 7
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdUnidade.Caption = "Unidade:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.ConsiderNumberAsString = True
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.NumericDataType
        Me.mskCdUnidade.DescriptionLength = 35
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(70, 59)
        Me.mskCdUnidade.Mask = "##0"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskCdUnidade.Size = New System.Drawing.Size(501, 20)
        Me.mskCdUnidade.TabIndex = 1
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdOrgao.Caption = "Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.ConsiderNumberAsString = True
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.NumericDataType
        Me.mskCdOrgao.DescriptionLength = 35
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.HelpButton = True
        Me.mskCdOrgao.KeyPreview = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(82, 35)
        Me.mskCdOrgao.Mask = "##0"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskCdOrgao.Size = New System.Drawing.Size(489, 20)
        Me.mskCdOrgao.TabIndex = 0
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdDepartamento.Caption = "Depto:"
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.NumericDataType
        Me.mskcdDepartamento.DescriptionLength = 35
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(82, 83)
        Me.mskcdDepartamento.Mask = "##0"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskcdDepartamento.Size = New System.Drawing.Size(489, 20)
        Me.mskcdDepartamento.TabIndex = 2
        Me.mskcdDepartamento.Visible = False
        '
        'mskCodigoAplicacao
        '
        Me.mskCodigoAplicacao.Caption = "Código de Aplicação:"
        Me.mskCodigoAplicacao.ConsiderNullAsZero = False
        Me.mskCodigoAplicacao.DescriptionLength = 35
        Me.mskCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoAplicacao.HelpButton = True
        Me.mskCodigoAplicacao.KeyPreview = True
        Me.mskCodigoAplicacao.Location = New System.Drawing.Point(10, 249)
        Me.mskCodigoAplicacao.MaxLength = 32767
        Me.mskCodigoAplicacao.Name = "mskCodigoAplicacao"
        Me.mskCodigoAplicacao.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskCodigoAplicacao.Size = New System.Drawing.Size(585, 20)
        Me.mskCodigoAplicacao.TabIndex = 9
        Me.mskCodigoAplicacao.Visible = False
        '
        'MskFuncao
        '
        Me.MskFuncao.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskFuncao.Caption = "Função:"
        Me.MskFuncao.ConsiderNullAsZero = False
        Me.MskFuncao.DataType = SUControls.SUMaskDataType.NumericDataType
        Me.MskFuncao.DescriptionLength = 35
        Me.MskFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskFuncao.HelpButton = True
        Me.MskFuncao.KeyPreview = True
        Me.MskFuncao.Location = New System.Drawing.Point(74, 107)
        Me.MskFuncao.Mask = "####"
        Me.MskFuncao.Name = "MskFuncao"
        Me.MskFuncao.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.MskFuncao.Size = New System.Drawing.Size(497, 20)
        Me.MskFuncao.TabIndex = 3
        '
        'MskSubFuncao
        '
        Me.MskSubFuncao.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskSubFuncao.Caption = "Subfunção:"
        Me.MskSubFuncao.ConsiderNullAsZero = False
        Me.MskSubFuncao.DataType = SUControls.SUMaskDataType.NumericDataType
        Me.MskSubFuncao.DescriptionLength = 35
        Me.MskSubFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskSubFuncao.HelpButton = True
        Me.MskSubFuncao.KeyPreview = True
        Me.MskSubFuncao.Location = New System.Drawing.Point(58, 131)
        Me.MskSubFuncao.Mask = "####"
        Me.MskSubFuncao.Name = "MskSubFuncao"
        Me.MskSubFuncao.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.MskSubFuncao.Size = New System.Drawing.Size(513, 20)
        Me.MskSubFuncao.TabIndex = 4
        '
        'mskPrograma
        '
        Me.mskPrograma.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskPrograma.Caption = "Programa:"
        Me.mskPrograma.ConsiderNullAsZero = False
        Me.mskPrograma.DataType = SUControls.SUMaskDataType.NumericDataType
        Me.mskPrograma.DescriptionLength = 35
        Me.mskPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPrograma.HelpButton = True
        Me.mskPrograma.KeyPreview = True
        Me.mskPrograma.Location = New System.Drawing.Point(66, 155)
        Me.mskPrograma.Mask = "###0"
        Me.mskPrograma.Name = "mskPrograma"
        Me.mskPrograma.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskPrograma.Size = New System.Drawing.Size(505, 20)
        Me.mskPrograma.TabIndex = 5
        '
        'frmParametroConsultaAcoes
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(642, 279)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCdFonteRecurso)
        Me.Controls.Add(Me.mskCdProjAtiv)
        Me.Controls.Add(Me.mskCdCatEconomica)
        Me.Controls.Add(Me.mskCdUnidade)
        Me.Controls.Add(Me.mskCdOrgao)
        Me.Controls.Add(Me.mskcdDepartamento)
        Me.Controls.Add(Me.mskCodigoAplicacao)
        Me.Controls.Add(Me.MskFuncao)
        Me.Controls.Add(Me.MskSubFuncao)
        Me.Controls.Add(Me.mskPrograma)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(357, 262)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmParametroConsultaAcoes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos para Pesquisa das Metas das Ações do Programa de Governo"
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdProjAtiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCatEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskSubFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPrograma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskCdFonteRecurso As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdProjAtiv As SUControls.SUMask
    Public WithEvents mskCdCatEconomica As SUControls.SUMask
    Public WithEvents mskCdUnidade As SUControls.SUMask
    Public WithEvents mskCdOrgao As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents mskCodigoAplicacao As SUControls.SUMask
    Public WithEvents MskFuncao As SUControls.SUMask
    Public WithEvents MskSubFuncao As SUControls.SUMask
    Public WithEvents mskPrograma As SUControls.SUMask
End Class
