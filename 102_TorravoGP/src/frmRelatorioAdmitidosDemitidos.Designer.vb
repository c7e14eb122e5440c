Imports VBLibrary
Imports SUControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRelatorioAdmitidosDemitidos
    Inherits frmBase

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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioAdmitidosDemitidos))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtnrRamal = New SUControls.SUMask()
        Me.chkEncerramentoAtividade = New SUControls.SUCheckBox()
        Me.chkPrimeiraDeclaracao = New SUControls.SUCheckBox()
        Me.chkMudancaAtividade = New SUControls.SUCheckBox()
        Me.chkMudancaEndereco = New SUControls.SUCheckBox()
        Me.txtNmResponsavel = New SUControls.SUMask()
        Me.txtNrDDD = New SUControls.SUMask()
        Me.txtNrFone = New SUControls.SUMask()
        Me.mskdtMovimento = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblFone1 = New SUControls.SULabel()
        Me.lblFone0 = New SUControls.SULabel()
        CType(Me.txtnrRamal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmResponsavel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDDD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrFone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtnrRamal
        '
        Me.txtnrRamal.ConsiderNullAsZero = False
        Me.txtnrRamal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrRamal.Location = New System.Drawing.Point(402, 97)
        Me.txtnrRamal.MaxLength = 9
        Me.txtnrRamal.Name = "txtnrRamal"
        Me.txtnrRamal.Size = New System.Drawing.Size(77, 19)
        Me.txtnrRamal.TabIndex = 4
        Me.txtnrRamal.Text = ""
        '
        'chkEncerramentoAtividade
        '
        Me.chkEncerramentoAtividade.Alignment = VBRUN.AlignmentConstants.vbRightJustify
        Me.chkEncerramentoAtividade.BackColor = System.Drawing.SystemColors.Control
        Me.chkEncerramentoAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEncerramentoAtividade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEncerramentoAtividade.Location = New System.Drawing.Point(28, 203)
        Me.chkEncerramentoAtividade.Name = "chkEncerramentoAtividade"
        Me.chkEncerramentoAtividade.Size = New System.Drawing.Size(185, 18)
        Me.chkEncerramentoAtividade.TabIndex = 8
        Me.chkEncerramentoAtividade.Text = "&Encerramento Atividade:"
        '
        'chkPrimeiraDeclaracao
        '
        Me.chkPrimeiraDeclaracao.Alignment = VBRUN.AlignmentConstants.vbRightJustify
        Me.chkPrimeiraDeclaracao.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrimeiraDeclaracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimeiraDeclaracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrimeiraDeclaracao.Location = New System.Drawing.Point(27, 177)
        Me.chkPrimeiraDeclaracao.Name = "chkPrimeiraDeclaracao"
        Me.chkPrimeiraDeclaracao.Size = New System.Drawing.Size(185, 18)
        Me.chkPrimeiraDeclaracao.TabIndex = 7
        Me.chkPrimeiraDeclaracao.Text = "&Primeira Declaração:"
        '
        'chkMudancaAtividade
        '
        Me.chkMudancaAtividade.Alignment = VBRUN.AlignmentConstants.vbRightJustify
        Me.chkMudancaAtividade.BackColor = System.Drawing.SystemColors.Control
        Me.chkMudancaAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMudancaAtividade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMudancaAtividade.Location = New System.Drawing.Point(28, 151)
        Me.chkMudancaAtividade.Name = "chkMudancaAtividade"
        Me.chkMudancaAtividade.Size = New System.Drawing.Size(185, 18)
        Me.chkMudancaAtividade.TabIndex = 6
        Me.chkMudancaAtividade.Text = "H&ouve Mudança Atv.Econ.:"
        '
        'chkMudancaEndereco
        '
        Me.chkMudancaEndereco.Alignment = VBRUN.AlignmentConstants.vbRightJustify
        Me.chkMudancaEndereco.BackColor = System.Drawing.SystemColors.Control
        Me.chkMudancaEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMudancaEndereco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMudancaEndereco.Location = New System.Drawing.Point(28, 125)
        Me.chkMudancaEndereco.Name = "chkMudancaEndereco"
        Me.chkMudancaEndereco.Size = New System.Drawing.Size(185, 18)
        Me.chkMudancaEndereco.TabIndex = 5
        Me.chkMudancaEndereco.Text = "&Houve Mudança Endereço:"
        '
        'txtNmResponsavel
        '
        Me.txtNmResponsavel.Caption = "Responsável:"
        Me.txtNmResponsavel.ConsiderNullAsZero = False
        Me.txtNmResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmResponsavel.Location = New System.Drawing.Point(114, 71)
        Me.txtNmResponsavel.MaxLength = 60
        Me.txtNmResponsavel.Name = "txtNmResponsavel"
        Me.txtNmResponsavel.Size = New System.Drawing.Size(439, 19)
        Me.txtNmResponsavel.TabIndex = 1
        Me.txtNmResponsavel.Text = ""
        '
        'txtNrDDD
        '
        Me.txtNrDDD.Alignment = SUControls.SUMaskAlignment.suMaskAlignmentCenter
        Me.txtNrDDD.ConsiderNullAsZero = False
        Me.txtNrDDD.DataType = SUControls.SUMaskDataType.suMaskNumeric
        Me.txtNrDDD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDDD.Location = New System.Drawing.Point(190, 97)
        Me.txtNrDDD.Mask = "(000)"
        Me.txtNrDDD.Name = "txtNrDDD"
        Me.txtNrDDD.Size = New System.Drawing.Size(57, 19)
        Me.txtNrDDD.TabIndex = 2
        Me.txtNrDDD.Text = ""
        '
        'txtNrFone
        '
        Me.txtNrFone.ConsiderNullAsZero = False
        Me.txtNrFone.DataType = SUControls.SUMaskDataType.suMaskNumeric
        Me.txtNrFone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrFone.Location = New System.Drawing.Point(246, 97)
        Me.txtNrFone.Mask = "####-####"
        Me.txtNrFone.Name = "txtNrFone"
        Me.txtNrFone.Size = New System.Drawing.Size(77, 19)
        Me.txtNrFone.TabIndex = 3
        Me.txtNrFone.Text = ""
        '
        'mskdtMovimento
        '
        Me.mskdtMovimento.Caption = "Mês/Ano do Movimento:"
        Me.mskdtMovimento.ConsiderNullAsZero = False
        Me.mskdtMovimento.DataType = SUControls.SUMaskDataType.suMaskMonth_Year
        Me.mskdtMovimento.Enabled = False
        Me.mskdtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimento.Location = New System.Drawing.Point(62, 43)
        Me.mskdtMovimento.Mask = "MM/YYYY"
        Me.mskdtMovimento.MaxLength = 7
        Me.mskdtMovimento.Name = "mskdtMovimento"
        Me.mskdtMovimento.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollBarBottom
        Me.mskdtMovimento.Size = New System.Drawing.Size(187, 19)
        Me.mskdtMovimento.TabIndex = 0
        Me.mskdtMovimento.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(566, 39)
        Me.sbbButtonBar.TabIndex = 9
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "S"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'lblFone1
        '
        Me.lblFone1.Alignment = VBRUN.AlignmentConstants.vbRightJustify
        Me.lblFone1.AutoSize = False
        Me.lblFone1.BackColor = System.Drawing.SystemColors.Control
        Me.lblFone1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblFone1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFone1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFone1.Location = New System.Drawing.Point(330, 101)
        Me.lblFone1.Name = "lblFone1"
        Me.lblFone1.Size = New System.Drawing.Size(68, 21)
        Me.lblFone1.TabIndex = 10
        Me.lblFone1.Text = "Ramal:"
        '
        'lblFone0
        '
        Me.lblFone0.Alignment = VBRUN.AlignmentConstants.vbRightJustify
        Me.lblFone0.AutoSize = False
        Me.lblFone0.BackColor = System.Drawing.SystemColors.Control
        Me.lblFone0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblFone0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFone0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFone0.Location = New System.Drawing.Point(110, 101)
        Me.lblFone0.Name = "lblFone0"
        Me.lblFone0.Size = New System.Drawing.Size(78, 13)
        Me.lblFone0.TabIndex = 11
        Me.lblFone0.Text = "DDD/Fone:"
        '
        'frmRelatorioAdmitidosDemitidos
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(566, 230)
        Me.HelpContextID = 119000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(183, 135)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelatorioAdmitidosDemitidos"
        Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Relatório Admitidos e Demitidos"
        Me.Controls.Add(Me.txtnrRamal)
        Me.Controls.Add(Me.chkEncerramentoAtividade)
        Me.Controls.Add(Me.chkPrimeiraDeclaracao)
        Me.Controls.Add(Me.chkMudancaAtividade)
        Me.Controls.Add(Me.chkMudancaEndereco)
        Me.Controls.Add(Me.txtNmResponsavel)
        Me.Controls.Add(Me.txtNrDDD)
        Me.Controls.Add(Me.txtNrFone)
        Me.Controls.Add(Me.mskdtMovimento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lblFone1)
        Me.Controls.Add(Me.lblFone0)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtnrRamal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmResponsavel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDDD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrFone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents txtnrRamal As SUControls.SUMask
    Public WithEvents chkEncerramentoAtividade As SUControls.SUCheckBox
    Public WithEvents chkPrimeiraDeclaracao As SUControls.SUCheckBox
    Public WithEvents chkMudancaAtividade As SUControls.SUCheckBox
    Public WithEvents chkMudancaEndereco As SUControls.SUCheckBox
    Public WithEvents txtNmResponsavel As SUControls.SUMask
    Public WithEvents txtNrDDD As SUControls.SUMask
    Public WithEvents txtNrFone As SUControls.SUMask
    Public WithEvents mskdtMovimento As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblFone1 As SUControls.SULabel
    Public WithEvents lblFone0 As SUControls.SULabel

End Class
