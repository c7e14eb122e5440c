<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrdenadorDespesa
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
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskFinalVigencia = New SUControls.SUMask()
        Me.mskDsCargo = New SUControls.SUMask()
        Me.txtCPF = New SUControls.SUMask()
        Me.txtEmail = New SUControls.SUMask()
        Me.txtCelular = New SUControls.SUMask()
        Me.txtFax = New SUControls.SUMask()
        Me.txtTelefone = New SUControls.SUMask()
        Me.txtRG = New SUControls.SUMask()
        Me.mskcdOrdenador = New SUControls.SUMask()
        Me.txtNome = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtEmailPessoal = New SUControls.SUMask()
        Me.mskInicioVigencia = New SUControls.SUMask()
        CType(Me.mskFinalVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDsCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCPF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCelular, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTelefone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrdenador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmailPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskInicioVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskFinalVigencia
        '
        Me.mskFinalVigencia.Caption = "Final da Vigência:"
        Me.mskFinalVigencia.ConsiderNullAsZero = False
        Me.mskFinalVigencia.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskFinalVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFinalVigencia.HelpContextID = 5
        Me.mskFinalVigencia.KeyPreview = True
        Me.mskFinalVigencia.Location = New System.Drawing.Point(208, 309)
        Me.mskFinalVigencia.Mask = "DD/MM/YYYY"
        Me.mskFinalVigencia.Name = "mskFinalVigencia"
        Me.mskFinalVigencia.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskFinalVigencia.Size = New System.Drawing.Size(162, 20)
        Me.mskFinalVigencia.TabIndex = 12
        '
        'mskDsCargo
        '
        Me.mskDsCargo.Caption = "Cargo:"
        Me.mskDsCargo.ConsiderNullAsZero = False
        Me.mskDsCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsCargo.KeyPreview = True
        Me.mskDsCargo.Location = New System.Drawing.Point(66, 264)
        Me.mskDsCargo.MaxLength = 100
        Me.mskDsCargo.MultiLine = True
        Me.mskDsCargo.Name = "mskDsCargo"
        Me.mskDsCargo.Size = New System.Drawing.Size(453, 38)
        Me.mskDsCargo.TabIndex = 10
        '
        'txtCPF
        '
        Me.txtCPF.Alignment = SUControls.SUMaskAlignment.suRightAlignment
        Me.txtCPF.Caption = "CPF:"
        Me.txtCPF.ConsiderNullAsZero = False
        Me.txtCPF.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.txtCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCPF.HelpContextID = 3
        Me.txtCPF.KeyPreview = True
        Me.txtCPF.Location = New System.Drawing.Point(74, 90)
        Me.txtCPF.Mask = "000000000-00"
        Me.txtCPF.Name = "txtCPF"
        Me.txtCPF.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.txtCPF.Size = New System.Drawing.Size(130, 20)
        Me.txtCPF.TabIndex = 2
        '
        'txtEmail
        '
        Me.txtEmail.Caption = "E-mail:"
        Me.txtEmail.ConsiderNullAsZero = False
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.HelpContextID = 8
        Me.txtEmail.KeyPreview = True
        Me.txtEmail.Location = New System.Drawing.Point(66, 211)
        Me.txtEmail.MaxLength = 60
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(454, 20)
        Me.txtEmail.TabIndex = 7
        '
        'txtCelular
        '
        Me.txtCelular.Caption = "Celular:"
        Me.txtCelular.ConsiderNullAsZero = False
        Me.txtCelular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCelular.HelpContextID = 7
        Me.txtCelular.KeyPreview = True
        Me.txtCelular.Location = New System.Drawing.Point(62, 187)
        Me.txtCelular.MaxLength = 30
        Me.txtCelular.Name = "txtCelular"
        Me.txtCelular.Size = New System.Drawing.Size(226, 20)
        Me.txtCelular.TabIndex = 6
        '
        'txtFax
        '
        Me.txtFax.Caption = "Fax:"
        Me.txtFax.ConsiderNullAsZero = False
        Me.txtFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFax.HelpContextID = 6
        Me.txtFax.KeyPreview = True
        Me.txtFax.Location = New System.Drawing.Point(78, 163)
        Me.txtFax.MaxLength = 30
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(210, 20)
        Me.txtFax.TabIndex = 5
        '
        'txtTelefone
        '
        Me.txtTelefone.Caption = "Telefone:"
        Me.txtTelefone.ConsiderNullAsZero = False
        Me.txtTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelefone.HelpContextID = 5
        Me.txtTelefone.KeyPreview = True
        Me.txtTelefone.Location = New System.Drawing.Point(50, 139)
        Me.txtTelefone.MaxLength = 30
        Me.txtTelefone.Name = "txtTelefone"
        Me.txtTelefone.Size = New System.Drawing.Size(238, 20)
        Me.txtTelefone.TabIndex = 4
        '
        'txtRG
        '
        Me.txtRG.Caption = "Identidade:"
        Me.txtRG.ConsiderNullAsZero = False
        Me.txtRG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRG.HelpContextID = 4
        Me.txtRG.KeyPreview = True
        Me.txtRG.Location = New System.Drawing.Point(42, 115)
        Me.txtRG.MaxLength = 30
        Me.txtRG.Name = "txtRG"
        Me.txtRG.Size = New System.Drawing.Size(318, 20)
        Me.txtRG.TabIndex = 3
        '
        'mskcdOrdenador
        '
        Me.mskcdOrdenador.Alignment = SUControls.SUMaskAlignment.suRightAlignment
        Me.mskcdOrdenador.Caption = "Código:"
        Me.mskcdOrdenador.ConsiderNullAsZero = False
        Me.mskcdOrdenador.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskcdOrdenador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrdenador.HelpButton = True
        Me.mskcdOrdenador.HelpContextID = 1
        Me.mskcdOrdenador.KeyPreview = True
        Me.mskcdOrdenador.Location = New System.Drawing.Point(62, 44)
        Me.mskcdOrdenador.Mask = "###"
        Me.mskcdOrdenador.Name = "mskcdOrdenador"
        Me.mskcdOrdenador.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdOrdenador.Size = New System.Drawing.Size(91, 20)
        Me.mskcdOrdenador.TabIndex = 0
        '
        'txtNome
        '
        Me.txtNome.Caption = "Nome:"
        Me.txtNome.ConsiderNullAsZero = False
        Me.txtNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNome.HelpContextID = 2
        Me.txtNome.KeyPreview = True
        Me.txtNome.Location = New System.Drawing.Point(66, 67)
        Me.txtNome.MaxLength = 50
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(454, 20)
        Me.txtNome.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton6.AccessKey = "G"
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Enabled = False
        SUButtonBarButton6.Text = "Grava"
        SUButtonBarButton7.AccessKey = "E"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Enabled = False
        SUButtonBarButton7.Text = "Exclui"
        SUButtonBarButton8.AccessKey = "L"
        SUButtonBarButton8.CausesValidation = False
        SUButtonBarButton8.Default = True
        SUButtonBarButton8.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(566, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'txtEmailPessoal
        '
        Me.txtEmailPessoal.Caption = "E-mail Pessoal:"
        Me.txtEmailPessoal.ConsiderNullAsZero = False
        Me.txtEmailPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailPessoal.HelpContextID = 8
        Me.txtEmailPessoal.KeyPreview = True
        Me.txtEmailPessoal.Location = New System.Drawing.Point(26, 237)
        Me.txtEmailPessoal.MaxLength = 61
        Me.txtEmailPessoal.Name = "txtEmailPessoal"
        Me.txtEmailPessoal.Size = New System.Drawing.Size(494, 20)
        Me.txtEmailPessoal.TabIndex = 8
        Me.txtEmailPessoal.Visible = False
        '
        'mskInicioVigencia
        '
        Me.mskInicioVigencia.Caption = "Início da Vigência:"
        Me.mskInicioVigencia.ConsiderNullAsZero = False
        Me.mskInicioVigencia.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskInicioVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInicioVigencia.HelpContextID = 5
        Me.mskInicioVigencia.KeyPreview = True
        Me.mskInicioVigencia.Location = New System.Drawing.Point(6, 309)
        Me.mskInicioVigencia.Mask = "DD/MM/YYYY"
        Me.mskInicioVigencia.Name = "mskInicioVigencia"
        Me.mskInicioVigencia.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskInicioVigencia.Size = New System.Drawing.Size(170, 20)
        Me.mskInicioVigencia.TabIndex = 11
        '
        'frmOrdenadorDespesa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(566, 376)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskFinalVigencia)
        Me.Controls.Add(Me.mskDsCargo)
        Me.Controls.Add(Me.txtCPF)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtCelular)
        Me.Controls.Add(Me.txtFax)
        Me.Controls.Add(Me.txtTelefone)
        Me.Controls.Add(Me.txtRG)
        Me.Controls.Add(Me.mskcdOrdenador)
        Me.Controls.Add(Me.txtNome)
        Me.Controls.Add(Me.txtEmailPessoal)
        Me.Controls.Add(Me.mskInicioVigencia)
        Me.HelpContextID = 407034000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(364, 286)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmOrdenadorDespesa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ordenador de Despesa"
        CType(Me.mskFinalVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDsCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCPF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCelular, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTelefone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrdenador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmailPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskInicioVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskFinalVigencia As SUControls.SUMask
    Public WithEvents mskDsCargo As SUControls.SUMask
    Public WithEvents txtCPF As SUControls.SUMask
    Public WithEvents txtEmail As SUControls.SUMask
    Public WithEvents txtCelular As SUControls.SUMask
    Public WithEvents txtFax As SUControls.SUMask
    Public WithEvents txtTelefone As SUControls.SUMask
    Public WithEvents txtRG As SUControls.SUMask
    Public WithEvents mskcdOrdenador As SUControls.SUMask
    Public WithEvents txtNome As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtEmailPessoal As SUControls.SUMask
    Public WithEvents mskInicioVigencia As SUControls.SUMask
End Class
