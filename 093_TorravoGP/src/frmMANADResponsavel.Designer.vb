<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMANADResponsavel
    Inherits frmBase

    Private components As System.ComponentModel.IContainer

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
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
    Public WithEvents Frame3D3 As SUControls.SUFrame
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMANADResponsavel))
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskDtAte = New SUControls.SUMask()
        Me.txtNrFoneFax = New SUControls.SUMask()
        Me.txtNrTelefone = New SUControls.SUMask()
        Me.txtEmail = New SUControls.SUMask()
        Me.mskcdCargo = New SUControls.SUMask()
        Me.msknrInscricaoCNPJ = New SUControls.SUMask()
        Me.msknrInscricaoCPF = New SUControls.SUMask()
        Me.lblNmCargo = New SUControls.SULabel()
        Me.cmdResponsavelAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimoResponsavel = New SUControls.SUFocusButton()
        Me.cmdPrimeiroResponsavel = New SUControls.SUFocusButton()
        Me.cmdProximaResponsavel = New SUControls.SUFocusButton()
        Me.mskCdResponsavel = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtnmResponsavel = New SUControls.SUMask()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrFoneFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrTelefone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrInscricaoCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrInscricaoCPF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdResponsavel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmResponsavel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskDtDe)
        Me.Frame3D3.Controls.Add(Me.mskDtAte)
        Me.Frame3D3.Controls.Add(Me.txtNrFoneFax)
        Me.Frame3D3.Controls.Add(Me.txtNrTelefone)
        Me.Frame3D3.Controls.Add(Me.txtEmail)
        Me.Frame3D3.Controls.Add(Me.mskcdCargo)
        Me.Frame3D3.Controls.Add(Me.msknrInscricaoCNPJ)
        Me.Frame3D3.Controls.Add(Me.msknrInscricaoCPF)
        Me.Frame3D3.Controls.Add(Me.lblNmCargo)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 68)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(621, 225)
        Me.Frame3D3.TabIndex = 2
        Me.Frame3D3.TabStop = False
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Início da Prestação do Serviço:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(12, 44)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskDtDe.Size = New System.Drawing.Size(242, 20)
        Me.mskDtDe.TabIndex = 3
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Fim da Prestação do Serviço:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(263, 44)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskDtAte.Size = New System.Drawing.Size(234, 20)
        Me.mskDtAte.TabIndex = 4
        '
        'txtNrFoneFax
        '
        Me.txtNrFoneFax.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrFoneFax.Caption = "Fax:"
        Me.txtNrFoneFax.ConsiderNullAsZero = False
        Me.txtNrFoneFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrFoneFax.KeyPreview = True
        Me.txtNrFoneFax.Location = New System.Drawing.Point(144, 140)
        Me.txtNrFoneFax.MaxLength = 14
        Me.txtNrFoneFax.Name = "txtNrFoneFax"
        Me.txtNrFoneFax.Size = New System.Drawing.Size(161, 20)
        Me.txtNrFoneFax.TabIndex = 8
        '
        'txtNrTelefone
        '
        Me.txtNrTelefone.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrTelefone.Caption = "Número de Telefone:"
        Me.txtNrTelefone.ConsiderNullAsZero = False
        Me.txtNrTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrTelefone.KeyPreview = True
        Me.txtNrTelefone.Location = New System.Drawing.Point(64, 116)
        Me.txtNrTelefone.MaxLength = 14
        Me.txtNrTelefone.Name = "txtNrTelefone"
        Me.txtNrTelefone.Size = New System.Drawing.Size(239, 20)
        Me.txtNrTelefone.TabIndex = 7
        '
        'txtEmail
        '
        Me.txtEmail.Caption = "E-mail:"
        Me.txtEmail.ConsiderNullAsZero = False
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.KeyPreview = True
        Me.txtEmail.Location = New System.Drawing.Point(132, 164)
        Me.txtEmail.MaxLength = 50
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(425, 20)
        Me.txtEmail.TabIndex = 9
        '
        'mskcdCargo
        '
        Me.mskcdCargo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCargo.Caption = "Cargo:"
        Me.mskcdCargo.ConsiderNullAsZero = False
        Me.mskcdCargo.DataType = SUControls.SUMaskDataType.NaturalNumber
        Me.mskcdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCargo.HelpButton = True
        Me.mskcdCargo.KeyPreview = True
        Me.mskcdCargo.Location = New System.Drawing.Point(132, 20)
        Me.mskcdCargo.Mask = "###0"
        Me.mskcdCargo.Name = "mskcdCargo"
        Me.mskcdCargo.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskcdCargo.Size = New System.Drawing.Size(97, 20)
        Me.mskcdCargo.TabIndex = 2
        '
        'msknrInscricaoCNPJ
        '
        Me.msknrInscricaoCNPJ.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrInscricaoCNPJ.Caption = "Número de Inscrição do CNPJ:"
        Me.msknrInscricaoCNPJ.ConsiderNullAsZero = False
        Me.msknrInscricaoCNPJ.DataType = SUControls.SUMaskDataType.NaturalNumber
        Me.msknrInscricaoCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrInscricaoCNPJ.KeyPreview = True
        Me.msknrInscricaoCNPJ.Location = New System.Drawing.Point(16, 68)
        Me.msknrInscricaoCNPJ.Mask = "0"
        Me.msknrInscricaoCNPJ.Name = "msknrInscricaoCNPJ"
        Me.msknrInscricaoCNPJ.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.msknrInscricaoCNPJ.Size = New System.Drawing.Size(280, 20)
        Me.msknrInscricaoCNPJ.TabIndex = 5
        '
        'msknrInscricaoCPF
        '
        Me.msknrInscricaoCPF.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrInscricaoCPF.Caption = "Número de Inscrição do CPF:"
        Me.msknrInscricaoCPF.ConsiderNullAsZero = False
        Me.msknrInscricaoCPF.DataType = SUControls.SUMaskDataType.NaturalNumber
        Me.msknrInscricaoCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrInscricaoCPF.KeyPreview = True
        Me.msknrInscricaoCPF.Location = New System.Drawing.Point(24, 92)
        Me.msknrInscricaoCPF.Mask = "0"
        Me.msknrInscricaoCPF.Name = "msknrInscricaoCPF"
        Me.msknrInscricaoCPF.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.msknrInscricaoCPF.Size = New System.Drawing.Size(272, 20)
        Me.msknrInscricaoCPF.TabIndex = 6
        '
        'lblNmCargo
        '
        Me.lblNmCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmCargo.Location = New System.Drawing.Point(236, 20)
        Me.lblNmCargo.Name = "lblNmCargo"
        Me.lblNmCargo.Size = New System.Drawing.Size(290, 16)
        Me.lblNmCargo.TabIndex = 16
        '
        'cmdResponsavelAnterior
        '
        Me.cmdResponsavelAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdResponsavelAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdResponsavelAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResponsavelAnterior.Image = CType(resources.GetObject("cmdResponsavelAnterior.Image"), System.Drawing.Image)
        Me.cmdResponsavelAnterior.Location = New System.Drawing.Point(134, 41)
        Me.cmdResponsavelAnterior.Name = "cmdResponsavelAnterior"
        Me.cmdResponsavelAnterior.Picture = CType(resources.GetObject("cmdResponsavelAnterior.Picture"), System.Drawing.Image)
        Me.cmdResponsavelAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdResponsavelAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdResponsavelAnterior.TabIndex = 14
        Me.cmdResponsavelAnterior.TabStop = False
        Me.cmdResponsavelAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdResponsavelAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimoResponsavel
        '
        Me.cmdUltimoResponsavel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoResponsavel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoResponsavel.Image = CType(resources.GetObject("cmdUltimoResponsavel.Image"), System.Drawing.Image)
        Me.cmdUltimoResponsavel.Location = New System.Drawing.Point(168, 41)
        Me.cmdUltimoResponsavel.Name = "cmdUltimoResponsavel"
        Me.cmdUltimoResponsavel.Picture = CType(resources.GetObject("cmdUltimoResponsavel.Picture"), System.Drawing.Image)
        Me.cmdUltimoResponsavel.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoResponsavel.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoResponsavel.TabIndex = 10
        Me.cmdUltimoResponsavel.TabStop = False
        Me.cmdUltimoResponsavel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoResponsavel.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroResponsavel
        '
        Me.cmdPrimeiroResponsavel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroResponsavel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroResponsavel.Image = CType(resources.GetObject("cmdPrimeiroResponsavel.Image"), System.Drawing.Image)
        Me.cmdPrimeiroResponsavel.Location = New System.Drawing.Point(117, 41)
        Me.cmdPrimeiroResponsavel.Name = "cmdPrimeiroResponsavel"
        Me.cmdPrimeiroResponsavel.Picture = CType(resources.GetObject("cmdPrimeiroResponsavel.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroResponsavel.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroResponsavel.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroResponsavel.TabIndex = 11
        Me.cmdPrimeiroResponsavel.TabStop = False
        Me.cmdPrimeiroResponsavel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroResponsavel.UseVisualStyleBackColor = False
        '
        'cmdProximaResponsavel
        '
        Me.cmdProximaResponsavel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaResponsavel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaResponsavel.Image = CType(resources.GetObject("cmdProximaResponsavel.Image"), System.Drawing.Image)
        Me.cmdProximaResponsavel.Location = New System.Drawing.Point(151, 41)
        Me.cmdProximaResponsavel.Name = "cmdProximaResponsavel"
        Me.cmdProximaResponsavel.Picture = CType(resources.GetObject("cmdProximaResponsavel.Picture"), System.Drawing.Image)
        Me.cmdProximaResponsavel.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaResponsavel.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaResponsavel.TabIndex = 13
        Me.cmdProximaResponsavel.TabStop = False
        Me.cmdProximaResponsavel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaResponsavel.UseVisualStyleBackColor = False
        '
        'mskCdResponsavel
        '
        Me.mskCdResponsavel.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdResponsavel.Caption = "Código:"
        Me.mskCdResponsavel.ConsiderNullAsZero = False
        Me.mskCdResponsavel.DataType = SUControls.SUMaskDataType.NaturalNumber
        Me.mskCdResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdResponsavel.HelpButton = True
        Me.mskCdResponsavel.KeyPreview = True
        Me.mskCdResponsavel.Location = New System.Drawing.Point(14, 41)
        Me.mskCdResponsavel.Mask = "####"
        Me.mskCdResponsavel.Name = "mskCdResponsavel"
        Me.mskCdResponsavel.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskCdResponsavel.Size = New System.Drawing.Size(102, 20)
        Me.mskCdResponsavel.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.Default = True
        Button1.Enabled = False
        Button1.Text = "Grava"
        Button2.AccessKey = "E"
        Button2.CausesValidation = False
        Button2.Default = True
        Button2.Enabled = False
        Button2.Text = "Exclui"
        Button3.AccessKey = "L"
        Button3.CausesValidation = False
        Button3.Default = True
        Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.Buttons.Add(Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(631, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'txtnmResponsavel
        '
        Me.txtnmResponsavel.Caption = "Nome do Responsável:"
        Me.txtnmResponsavel.ConsiderNullAsZero = False
        Me.txtnmResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmResponsavel.KeyPreview = True
        Me.txtnmResponsavel.Location = New System.Drawing.Point(196, 40)
        Me.txtnmResponsavel.MaxLength = 45
        Me.txtnmResponsavel.Name = "txtnmResponsavel"
        Me.txtnmResponsavel.Size = New System.Drawing.Size(433, 20)
        Me.txtnmResponsavel.TabIndex = 1
        '
        'frmMANADResponsavel
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(631, 300)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.cmdResponsavelAnterior)
        Me.Controls.Add(Me.cmdUltimoResponsavel)
        Me.Controls.Add(Me.cmdPrimeiroResponsavel)
        Me.Controls.Add(Me.cmdProximaResponsavel)
        Me.Controls.Add(Me.mskCdResponsavel)
        Me.Controls.Add(Me.txtnmResponsavel)
        Me.HelpContextID = 139531
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(250, 295)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMANADResponsavel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastro do Responsável"
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrFoneFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrTelefone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrInscricaoCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrInscricaoCPF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdResponsavel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmResponsavel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents txtNrFoneFax As SUControls.SUMask
    Public WithEvents txtNrTelefone As SUControls.SUMask
    Public WithEvents txtEmail As SUControls.SUMask
    Public WithEvents mskcdCargo As SUControls.SUMask
    Public WithEvents msknrInscricaoCNPJ As SUControls.SUMask
    Public WithEvents msknrInscricaoCPF As SUControls.SUMask
    Public WithEvents lblNmCargo As SUControls.SULabel
    Public WithEvents cmdResponsavelAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimoResponsavel As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroResponsavel As SUControls.SUFocusButton
    Public WithEvents cmdProximaResponsavel As SUControls.SUFocusButton
    Public WithEvents mskCdResponsavel As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtnmResponsavel As SUControls.SUMask
End Class
