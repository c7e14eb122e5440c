<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCadastroAgenciaConverteParaPosto
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraMunicipio = New SUControls.SUFrame()
        Me.mskUltimaAtualizacao = New SUControls.SUMask()
        Me.mskComplemento = New SUControls.SUMask()
        Me.mskCadastro = New SUControls.SUMask()
        Me.mskCEP = New SUControls.SUMask()
        Me.mskNumero = New SUControls.SUMask()
        Me.mskEndereco = New SUControls.SUMask()
        Me.mskBairro = New SUControls.SUMask()
        Me.mskUF = New SUControls.SUMask()
        Me.mskMunicipio = New SUControls.SUMask()
        Me.fraAgencia = New SUControls.SUFrame()
        Me.mskcdAgencia = New SUControls.SUMask()
        Me.txtDgAgencia = New SUControls.SUMask()
        Me.mskBairroAgencia = New SUControls.SUMask()
        Me.mskUFAgencia = New SUControls.SUMask()
        Me.mskMunicipioAgencia = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMunicipio.SuspendLayout()
        CType(Me.mskUltimaAtualizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumero, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAgencia.SuspendLayout()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDgAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskBairroAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUFAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMunicipioAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton2.AccessKey = "G"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Grava"
        SUButtonBarButton1.AccessKey = "L"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.SeparatorAfter = True
        SUButtonBarButton1.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(702, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'fraMunicipio
        '
        Me.fraMunicipio.Controls.Add(Me.mskUltimaAtualizacao)
        Me.fraMunicipio.Controls.Add(Me.mskComplemento)
        Me.fraMunicipio.Controls.Add(Me.mskCadastro)
        Me.fraMunicipio.Controls.Add(Me.mskCEP)
        Me.fraMunicipio.Controls.Add(Me.mskNumero)
        Me.fraMunicipio.Controls.Add(Me.mskEndereco)
        Me.fraMunicipio.Controls.Add(Me.mskBairro)
        Me.fraMunicipio.Controls.Add(Me.mskUF)
        Me.fraMunicipio.Controls.Add(Me.mskMunicipio)
        Me.fraMunicipio.Location = New System.Drawing.Point(6, 110)
        Me.fraMunicipio.Name = "fraMunicipio"
        Me.fraMunicipio.Size = New System.Drawing.Size(690, 120)
        Me.fraMunicipio.TabIndex = 1
        Me.fraMunicipio.TabStop = False
        Me.fraMunicipio.Text = "Posto de Atendimento"
        '
        'mskUltimaAtualizacao
        '
        Me.mskUltimaAtualizacao.Caption = "Última Atualização:"
        Me.mskUltimaAtualizacao.ConsiderNullAsZero = False
        Me.mskUltimaAtualizacao.ConsiderNumberAsString = True
        Me.mskUltimaAtualizacao.Enabled = False
        Me.mskUltimaAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUltimaAtualizacao.KeyPreview = True
        Me.mskUltimaAtualizacao.Location = New System.Drawing.Point(516, 15)
        Me.mskUltimaAtualizacao.MaxLength = 32767
        Me.mskUltimaAtualizacao.Name = "mskUltimaAtualizacao"
        Me.mskUltimaAtualizacao.Scrollbars = SUControls.SUMaskScrollbars.susbScrollbarNone
        Me.mskUltimaAtualizacao.Size = New System.Drawing.Size(165, 20)
        Me.mskUltimaAtualizacao.TabIndex = 23
        '
        'mskComplemento
        '
        Me.mskComplemento.Caption = "Complemento:"
        Me.mskComplemento.ConsiderNullAsZero = False
        Me.mskComplemento.ConsiderNumberAsString = True
        Me.mskComplemento.Enabled = False
        Me.mskComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskComplemento.KeyPreview = True
        Me.mskComplemento.Location = New System.Drawing.Point(6, 67)
        Me.mskComplemento.MaxLength = 30
        Me.mskComplemento.Name = "mskComplemento"
        Me.mskComplemento.Size = New System.Drawing.Size(312, 20)
        Me.mskComplemento.TabIndex = 24
        '
        'mskCadastro
        '
        Me.mskCadastro.Caption = "Código:"
        Me.mskCadastro.ConsiderNullAsZero = False
        Me.mskCadastro.DataType = SUControls.SUMaskDataType.sutInteger
        Me.mskCadastro.DescriptionLength = 25
        Me.mskCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCadastro.HelpButton = True
        Me.mskCadastro.KeyPreview = True
        Me.mskCadastro.Location = New System.Drawing.Point(38, 15)
        Me.mskCadastro.Mask = "########"
        Me.mskCadastro.Name = "mskCadastro"
        Me.mskCadastro.Scrollbars = SUControls.SUMaskScrollbars.susbScrollbarNone
        Me.mskCadastro.Size = New System.Drawing.Size(411, 20)
        Me.mskCadastro.TabIndex = 23
        '
        'mskCEP
        '
        Me.mskCEP.Caption = "CEP:"
        Me.mskCEP.ConsiderNullAsZero = False
        Me.mskCEP.ConsiderNumberAsString = True
        Me.mskCEP.Enabled = False
        Me.mskCEP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCEP.KeyPreview = True
        Me.mskCEP.Location = New System.Drawing.Point(584, 67)
        Me.mskCEP.MaxLength = 32767
        Me.mskCEP.Name = "mskCEP"
        Me.mskCEP.Scrollbars = SUControls.SUMaskScrollbars.susbScrollbarNone
        Me.mskCEP.Size = New System.Drawing.Size(97, 20)
        Me.mskCEP.TabIndex = 22
        '
        'mskNumero
        '
        Me.mskNumero.Caption = "Número:"
        Me.mskNumero.ConsiderNullAsZero = False
        Me.mskNumero.ConsiderNumberAsString = True
        Me.mskNumero.Enabled = False
        Me.mskNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumero.KeyPreview = True
        Me.mskNumero.Location = New System.Drawing.Point(568, 41)
        Me.mskNumero.MaxLength = 8
        Me.mskNumero.Name = "mskNumero"
        Me.mskNumero.Size = New System.Drawing.Size(113, 20)
        Me.mskNumero.TabIndex = 18
        '
        'mskEndereco
        '
        Me.mskEndereco.Caption = "Endereço:"
        Me.mskEndereco.ConsiderNullAsZero = False
        Me.mskEndereco.ConsiderNumberAsString = True
        Me.mskEndereco.Enabled = False
        Me.mskEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEndereco.KeyPreview = True
        Me.mskEndereco.Location = New System.Drawing.Point(22, 41)
        Me.mskEndereco.MaxLength = 40
        Me.mskEndereco.Name = "mskEndereco"
        Me.mskEndereco.Size = New System.Drawing.Size(540, 20)
        Me.mskEndereco.TabIndex = 17
        '
        'mskBairro
        '
        Me.mskBairro.Caption = "Bairro:"
        Me.mskBairro.ConsiderNullAsZero = False
        Me.mskBairro.ConsiderNumberAsString = True
        Me.mskBairro.Enabled = False
        Me.mskBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskBairro.KeyPreview = True
        Me.mskBairro.Location = New System.Drawing.Point(324, 67)
        Me.mskBairro.MaxLength = 30
        Me.mskBairro.Name = "mskBairro"
        Me.mskBairro.Size = New System.Drawing.Size(238, 20)
        Me.mskBairro.TabIndex = 19
        '
        'mskUF
        '
        Me.mskUF.Caption = "UF:"
        Me.mskUF.ConsiderNullAsZero = False
        Me.mskUF.ConsiderNumberAsString = True
        Me.mskUF.Enabled = False
        Me.mskUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUF.KeyPreview = True
        Me.mskUF.Location = New System.Drawing.Point(490, 93)
        Me.mskUF.MaxLength = 2
        Me.mskUF.Name = "mskUF"
        Me.mskUF.Size = New System.Drawing.Size(72, 20)
        Me.mskUF.TabIndex = 21
        '
        'mskMunicipio
        '
        Me.mskMunicipio.Caption = "Município:"
        Me.mskMunicipio.ConsiderNullAsZero = False
        Me.mskMunicipio.ConsiderNumberAsString = True
        Me.mskMunicipio.Enabled = False
        Me.mskMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMunicipio.KeyPreview = True
        Me.mskMunicipio.Location = New System.Drawing.Point(22, 93)
        Me.mskMunicipio.MaxLength = 45
        Me.mskMunicipio.Name = "mskMunicipio"
        Me.mskMunicipio.Size = New System.Drawing.Size(462, 20)
        Me.mskMunicipio.TabIndex = 20
        '
        'fraAgencia
        '
        Me.fraAgencia.Controls.Add(Me.mskcdAgencia)
        Me.fraAgencia.Controls.Add(Me.txtDgAgencia)
        Me.fraAgencia.Controls.Add(Me.mskBairroAgencia)
        Me.fraAgencia.Controls.Add(Me.mskUFAgencia)
        Me.fraAgencia.Controls.Add(Me.mskMunicipioAgencia)
        Me.fraAgencia.Location = New System.Drawing.Point(6, 33)
        Me.fraAgencia.Name = "fraAgencia"
        Me.fraAgencia.Size = New System.Drawing.Size(690, 71)
        Me.fraAgencia.TabIndex = 0
        Me.fraAgencia.TabStop = False
        Me.fraAgencia.Text = "Agência"
        '
        'mskcdAgencia
        '
        Me.mskcdAgencia.Caption = "Agência:"
        Me.mskcdAgencia.ConsiderNullAsZero = False
        Me.mskcdAgencia.DataType = SUControls.SUMaskDataType.sutInteger
        Me.mskcdAgencia.Enabled = False
        Me.mskcdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgencia.KeyPreview = True
        Me.mskcdAgencia.Location = New System.Drawing.Point(30, 15)
        Me.mskcdAgencia.Mask = "####"
        Me.mskcdAgencia.Name = "mskcdAgencia"
        Me.mskcdAgencia.Scrollbars = SUControls.SUMaskScrollbars.susbScrollbarNone
        Me.mskcdAgencia.Size = New System.Drawing.Size(117, 20)
        Me.mskcdAgencia.TabIndex = 25
        '
        'txtDgAgencia
        '
        Me.txtDgAgencia.Caption = "DV:"
        Me.txtDgAgencia.ConsiderNullAsZero = False
        Me.txtDgAgencia.ConsiderNumberAsString = True
        Me.txtDgAgencia.Enabled = False
        Me.txtDgAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDgAgencia.HelpContextID = 9
        Me.txtDgAgencia.KeyPreview = True
        Me.txtDgAgencia.Location = New System.Drawing.Point(153, 15)
        Me.txtDgAgencia.MaxLength = 2
        Me.txtDgAgencia.Name = "txtDgAgencia"
        Me.txtDgAgencia.Size = New System.Drawing.Size(60, 20)
        Me.txtDgAgencia.TabIndex = 26
        '
        'mskBairroAgencia
        '
        Me.mskBairroAgencia.Caption = "Bairro:"
        Me.mskBairroAgencia.ConsiderNullAsZero = False
        Me.mskBairroAgencia.ConsiderNumberAsString = True
        Me.mskBairroAgencia.Enabled = False
        Me.mskBairroAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskBairroAgencia.KeyPreview = True
        Me.mskBairroAgencia.Location = New System.Drawing.Point(42, 41)
        Me.mskBairroAgencia.MaxLength = 30
        Me.mskBairroAgencia.Name = "mskBairroAgencia"
        Me.mskBairroAgencia.Size = New System.Drawing.Size(238, 20)
        Me.mskBairroAgencia.TabIndex = 19
        '
        'mskUFAgencia
        '
        Me.mskUFAgencia.Caption = "UF:"
        Me.mskUFAgencia.ConsiderNullAsZero = False
        Me.mskUFAgencia.ConsiderNumberAsString = True
        Me.mskUFAgencia.Enabled = False
        Me.mskUFAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUFAgencia.KeyPreview = True
        Me.mskUFAgencia.Location = New System.Drawing.Point(588, 41)
        Me.mskUFAgencia.MaxLength = 2
        Me.mskUFAgencia.Name = "mskUFAgencia"
        Me.mskUFAgencia.Size = New System.Drawing.Size(72, 20)
        Me.mskUFAgencia.TabIndex = 21
        '
        'mskMunicipioAgencia
        '
        Me.mskMunicipioAgencia.Caption = "Município:"
        Me.mskMunicipioAgencia.ConsiderNullAsZero = False
        Me.mskMunicipioAgencia.ConsiderNumberAsString = True
        Me.mskMunicipioAgencia.Enabled = False
        Me.mskMunicipioAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMunicipioAgencia.KeyPreview = True
        Me.mskMunicipioAgencia.Location = New System.Drawing.Point(285, 41)
        Me.mskMunicipioAgencia.MaxLength = 45
        Me.mskMunicipioAgencia.Name = "mskMunicipioAgencia"
        Me.mskMunicipioAgencia.Size = New System.Drawing.Size(297, 20)
        Me.mskMunicipioAgencia.TabIndex = 20
        '
        'frmCadastroAgenciaConverteParaPosto
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(702, 234)
        Me.Controls.Add(Me.fraAgencia)
        Me.Controls.Add(Me.fraMunicipio)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(55, 191)
        Me.MaxButton = False
        Me.Name = "frmCadastroAgenciaConverteParaPosto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Conversão de Agência para Posto de Atendimento"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMunicipio.ResumeLayout(False)
        CType(Me.mskUltimaAtualizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskComplemento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumero, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAgencia.ResumeLayout(False)
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDgAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskBairroAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUFAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMunicipioAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents fraMunicipio As SUControls.SUFrame
    Public WithEvents mskComplemento As SUControls.SUMask
    Public WithEvents mskCadastro As SUControls.SUMask
    Public WithEvents mskCEP As SUControls.SUMask
    Public WithEvents mskNumero As SUControls.SUMask
    Public WithEvents mskEndereco As SUControls.SUMask
    Public WithEvents mskBairro As SUControls.SUMask
    Public WithEvents mskUF As SUControls.SUMask
    Public WithEvents mskMunicipio As SUControls.SUMask
    Public WithEvents mskUltimaAtualizacao As SUControls.SUMask
    Friend WithEvents fraAgencia As SUControls.SUFrame
    Public WithEvents mskBairroAgencia As SUControls.SUMask
    Public WithEvents mskUFAgencia As SUControls.SUMask
    Public WithEvents mskMunicipioAgencia As SUControls.SUMask
    Public WithEvents mskcdAgencia As SUControls.SUMask
    Public WithEvents txtDgAgencia As SUControls.SUMask
End Class
