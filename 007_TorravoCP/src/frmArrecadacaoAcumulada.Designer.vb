<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArrecadacaoAcumulada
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArrecadacaoAcumulada))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtTotal_002 = New SUControls.SUMask()
        Me.txtTotal_001 = New SUControls.SUMask()
        Me.txtTotal_000 = New SUControls.SUMask()
        Me.txtDezembro_002 = New SUControls.SUMask()
        Me.txtDezembro_001 = New SUControls.SUMask()
        Me.txtDezembro_000 = New SUControls.SUMask()
        Me.txtNovembro_002 = New SUControls.SUMask()
        Me.txtNovembro_001 = New SUControls.SUMask()
        Me.txtNovembro_000 = New SUControls.SUMask()
        Me.txtOutubro_002 = New SUControls.SUMask()
        Me.txtOutubro_001 = New SUControls.SUMask()
        Me.txtOutubro_000 = New SUControls.SUMask()
        Me.txtSetembro_002 = New SUControls.SUMask()
        Me.txtSetembro_001 = New SUControls.SUMask()
        Me.txtSetembro_000 = New SUControls.SUMask()
        Me.txtAgosto_002 = New SUControls.SUMask()
        Me.txtAgosto_001 = New SUControls.SUMask()
        Me.txtAgosto_000 = New SUControls.SUMask()
        Me.txtJulho_002 = New SUControls.SUMask()
        Me.txtJulho_001 = New SUControls.SUMask()
        Me.txtJulho_000 = New SUControls.SUMask()
        Me.txtJunho_002 = New SUControls.SUMask()
        Me.txtJunho_001 = New SUControls.SUMask()
        Me.txtJunho_000 = New SUControls.SUMask()
        Me.txtMaio_002 = New SUControls.SUMask()
        Me.txtMaio_001 = New SUControls.SUMask()
        Me.txtMaio_000 = New SUControls.SUMask()
        Me.txtAbril_002 = New SUControls.SUMask()
        Me.txtAbril_001 = New SUControls.SUMask()
        Me.txtAbril_000 = New SUControls.SUMask()
        Me.txtMarco_002 = New SUControls.SUMask()
        Me.txtMarco_001 = New SUControls.SUMask()
        Me.txtMarco_000 = New SUControls.SUMask()
        Me.txtFevereiro_002 = New SUControls.SUMask()
        Me.txtFevereiro_001 = New SUControls.SUMask()
        Me.txtFevereiro_000 = New SUControls.SUMask()
        Me.txtJaneiro_002 = New SUControls.SUMask()
        Me.txtJaneiro_001 = New SUControls.SUMask()
        Me.txtJaneiro_000 = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label14 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.Label12 = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.Label9 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lblAno_002 = New SUControls.SULabel()
        Me.lblAno_001 = New SUControls.SULabel()
        Me.lblAno_000 = New SUControls.SULabel()
        CType(Me.txtTotal_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotal_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotal_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDezembro_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDezembro_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDezembro_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNovembro_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNovembro_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNovembro_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOutubro_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOutubro_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOutubro_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSetembro_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSetembro_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSetembro_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAgosto_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAgosto_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAgosto_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJulho_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJulho_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJulho_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJunho_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJunho_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJunho_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaio_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaio_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaio_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAbril_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAbril_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAbril_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMarco_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMarco_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMarco_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFevereiro_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFevereiro_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFevereiro_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJaneiro_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJaneiro_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJaneiro_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTotal_002
        '
        Me.txtTotal_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtTotal_002.ConsiderNullAsZero = False
        Me.txtTotal_002.Enabled = False
        Me.txtTotal_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal_002.Location = New System.Drawing.Point(408, 287)
        Me.txtTotal_002.MaxLength = 20
        Me.txtTotal_002.Name = "txtTotal_002"
        Me.txtTotal_002.Required = True
        Me.txtTotal_002.Size = New System.Drawing.Size(141, 19)
        Me.txtTotal_002.TabIndex = 38
        Me.txtTotal_002.Tag = "N 13,2"
        Me.txtTotal_002.Text = ""
        '
        'txtTotal_001
        '
        Me.txtTotal_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtTotal_001.ConsiderNullAsZero = False
        Me.txtTotal_001.Enabled = False
        Me.txtTotal_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal_001.Location = New System.Drawing.Point(248, 287)
        Me.txtTotal_001.MaxLength = 20
        Me.txtTotal_001.Name = "txtTotal_001"
        Me.txtTotal_001.Required = True
        Me.txtTotal_001.Size = New System.Drawing.Size(141, 19)
        Me.txtTotal_001.TabIndex = 37
        Me.txtTotal_001.Tag = "N 13,2"
        Me.txtTotal_001.Text = ""
        '
        'txtTotal_000
        '
        Me.txtTotal_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtTotal_000.ConsiderNullAsZero = False
        Me.txtTotal_000.Enabled = False
        Me.txtTotal_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal_000.Location = New System.Drawing.Point(88, 287)
        Me.txtTotal_000.MaxLength = 20
        Me.txtTotal_000.Name = "txtTotal_000"
        Me.txtTotal_000.Required = True
        Me.txtTotal_000.Size = New System.Drawing.Size(141, 19)
        Me.txtTotal_000.TabIndex = 36
        Me.txtTotal_000.Tag = "N 13,2"
        Me.txtTotal_000.Text = ""
        '
        'txtDezembro_002
        '
        Me.txtDezembro_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtDezembro_002.ConsiderNullAsZero = False
        Me.txtDezembro_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDezembro_002.Location = New System.Drawing.Point(408, 255)
        Me.txtDezembro_002.MaxLength = 20
        Me.txtDezembro_002.Name = "txtDezembro_002"
        Me.txtDezembro_002.Required = True
        Me.txtDezembro_002.Size = New System.Drawing.Size(141, 19)
        Me.txtDezembro_002.TabIndex = 35
        Me.txtDezembro_002.Tag = "N 13,2"
        Me.txtDezembro_002.Text = ""
        '
        'txtDezembro_001
        '
        Me.txtDezembro_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtDezembro_001.ConsiderNullAsZero = False
        Me.txtDezembro_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDezembro_001.Location = New System.Drawing.Point(248, 255)
        Me.txtDezembro_001.MaxLength = 20
        Me.txtDezembro_001.Name = "txtDezembro_001"
        Me.txtDezembro_001.Required = True
        Me.txtDezembro_001.Size = New System.Drawing.Size(141, 19)
        Me.txtDezembro_001.TabIndex = 23
        Me.txtDezembro_001.Tag = "N 13,2"
        Me.txtDezembro_001.Text = ""
        '
        'txtDezembro_000
        '
        Me.txtDezembro_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtDezembro_000.ConsiderNullAsZero = False
        Me.txtDezembro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDezembro_000.Location = New System.Drawing.Point(88, 255)
        Me.txtDezembro_000.MaxLength = 20
        Me.txtDezembro_000.Name = "txtDezembro_000"
        Me.txtDezembro_000.Required = True
        Me.txtDezembro_000.Size = New System.Drawing.Size(141, 19)
        Me.txtDezembro_000.TabIndex = 11
        Me.txtDezembro_000.Tag = "N 13,2"
        Me.txtDezembro_000.Text = ""
        '
        'txtNovembro_002
        '
        Me.txtNovembro_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNovembro_002.ConsiderNullAsZero = False
        Me.txtNovembro_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNovembro_002.Location = New System.Drawing.Point(408, 239)
        Me.txtNovembro_002.MaxLength = 20
        Me.txtNovembro_002.Name = "txtNovembro_002"
        Me.txtNovembro_002.Required = True
        Me.txtNovembro_002.Size = New System.Drawing.Size(141, 19)
        Me.txtNovembro_002.TabIndex = 34
        Me.txtNovembro_002.Tag = "N 13,2"
        Me.txtNovembro_002.Text = ""
        '
        'txtNovembro_001
        '
        Me.txtNovembro_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNovembro_001.ConsiderNullAsZero = False
        Me.txtNovembro_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNovembro_001.Location = New System.Drawing.Point(248, 239)
        Me.txtNovembro_001.MaxLength = 20
        Me.txtNovembro_001.Name = "txtNovembro_001"
        Me.txtNovembro_001.Required = True
        Me.txtNovembro_001.Size = New System.Drawing.Size(141, 19)
        Me.txtNovembro_001.TabIndex = 22
        Me.txtNovembro_001.Tag = "N 13,2"
        Me.txtNovembro_001.Text = ""
        '
        'txtNovembro_000
        '
        Me.txtNovembro_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNovembro_000.ConsiderNullAsZero = False
        Me.txtNovembro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNovembro_000.Location = New System.Drawing.Point(88, 239)
        Me.txtNovembro_000.MaxLength = 20
        Me.txtNovembro_000.Name = "txtNovembro_000"
        Me.txtNovembro_000.Required = True
        Me.txtNovembro_000.Size = New System.Drawing.Size(141, 19)
        Me.txtNovembro_000.TabIndex = 10
        Me.txtNovembro_000.Tag = "N 13,2"
        Me.txtNovembro_000.Text = ""
        '
        'txtOutubro_002
        '
        Me.txtOutubro_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtOutubro_002.ConsiderNullAsZero = False
        Me.txtOutubro_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutubro_002.Location = New System.Drawing.Point(408, 223)
        Me.txtOutubro_002.MaxLength = 20
        Me.txtOutubro_002.Name = "txtOutubro_002"
        Me.txtOutubro_002.Required = True
        Me.txtOutubro_002.Size = New System.Drawing.Size(141, 19)
        Me.txtOutubro_002.TabIndex = 33
        Me.txtOutubro_002.Tag = "N 13,2"
        Me.txtOutubro_002.Text = ""
        '
        'txtOutubro_001
        '
        Me.txtOutubro_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtOutubro_001.ConsiderNullAsZero = False
        Me.txtOutubro_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutubro_001.Location = New System.Drawing.Point(248, 223)
        Me.txtOutubro_001.MaxLength = 20
        Me.txtOutubro_001.Name = "txtOutubro_001"
        Me.txtOutubro_001.Required = True
        Me.txtOutubro_001.Size = New System.Drawing.Size(141, 19)
        Me.txtOutubro_001.TabIndex = 21
        Me.txtOutubro_001.Tag = "N 13,2"
        Me.txtOutubro_001.Text = ""
        '
        'txtOutubro_000
        '
        Me.txtOutubro_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtOutubro_000.ConsiderNullAsZero = False
        Me.txtOutubro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutubro_000.Location = New System.Drawing.Point(88, 223)
        Me.txtOutubro_000.MaxLength = 20
        Me.txtOutubro_000.Name = "txtOutubro_000"
        Me.txtOutubro_000.Required = True
        Me.txtOutubro_000.Size = New System.Drawing.Size(141, 19)
        Me.txtOutubro_000.TabIndex = 9
        Me.txtOutubro_000.Tag = "N 13,2"
        Me.txtOutubro_000.Text = ""
        '
        'txtSetembro_002
        '
        Me.txtSetembro_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtSetembro_002.ConsiderNullAsZero = False
        Me.txtSetembro_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetembro_002.Location = New System.Drawing.Point(408, 207)
        Me.txtSetembro_002.MaxLength = 20
        Me.txtSetembro_002.Name = "txtSetembro_002"
        Me.txtSetembro_002.Required = True
        Me.txtSetembro_002.Size = New System.Drawing.Size(141, 19)
        Me.txtSetembro_002.TabIndex = 32
        Me.txtSetembro_002.Tag = "N 13,2"
        Me.txtSetembro_002.Text = ""
        '
        'txtSetembro_001
        '
        Me.txtSetembro_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtSetembro_001.ConsiderNullAsZero = False
        Me.txtSetembro_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetembro_001.Location = New System.Drawing.Point(248, 207)
        Me.txtSetembro_001.MaxLength = 20
        Me.txtSetembro_001.Name = "txtSetembro_001"
        Me.txtSetembro_001.Required = True
        Me.txtSetembro_001.Size = New System.Drawing.Size(141, 19)
        Me.txtSetembro_001.TabIndex = 20
        Me.txtSetembro_001.Tag = "N 13,2"
        Me.txtSetembro_001.Text = ""
        '
        'txtSetembro_000
        '
        Me.txtSetembro_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtSetembro_000.ConsiderNullAsZero = False
        Me.txtSetembro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetembro_000.Location = New System.Drawing.Point(88, 207)
        Me.txtSetembro_000.MaxLength = 20
        Me.txtSetembro_000.Name = "txtSetembro_000"
        Me.txtSetembro_000.Required = True
        Me.txtSetembro_000.Size = New System.Drawing.Size(141, 19)
        Me.txtSetembro_000.TabIndex = 8
        Me.txtSetembro_000.Tag = "N 13,2"
        Me.txtSetembro_000.Text = ""
        '
        'txtAgosto_002
        '
        Me.txtAgosto_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtAgosto_002.ConsiderNullAsZero = False
        Me.txtAgosto_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAgosto_002.Location = New System.Drawing.Point(408, 191)
        Me.txtAgosto_002.MaxLength = 20
        Me.txtAgosto_002.Name = "txtAgosto_002"
        Me.txtAgosto_002.Required = True
        Me.txtAgosto_002.Size = New System.Drawing.Size(141, 19)
        Me.txtAgosto_002.TabIndex = 31
        Me.txtAgosto_002.Tag = "N 13,2"
        Me.txtAgosto_002.Text = ""
        '
        'txtAgosto_001
        '
        Me.txtAgosto_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtAgosto_001.ConsiderNullAsZero = False
        Me.txtAgosto_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAgosto_001.Location = New System.Drawing.Point(248, 191)
        Me.txtAgosto_001.MaxLength = 20
        Me.txtAgosto_001.Name = "txtAgosto_001"
        Me.txtAgosto_001.Required = True
        Me.txtAgosto_001.Size = New System.Drawing.Size(141, 19)
        Me.txtAgosto_001.TabIndex = 19
        Me.txtAgosto_001.Tag = "N 13,2"
        Me.txtAgosto_001.Text = ""
        '
        'txtAgosto_000
        '
        Me.txtAgosto_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtAgosto_000.ConsiderNullAsZero = False
        Me.txtAgosto_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAgosto_000.Location = New System.Drawing.Point(88, 191)
        Me.txtAgosto_000.MaxLength = 20
        Me.txtAgosto_000.Name = "txtAgosto_000"
        Me.txtAgosto_000.Required = True
        Me.txtAgosto_000.Size = New System.Drawing.Size(141, 19)
        Me.txtAgosto_000.TabIndex = 7
        Me.txtAgosto_000.Tag = "N 13,2"
        Me.txtAgosto_000.Text = ""
        '
        'txtJulho_002
        '
        Me.txtJulho_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtJulho_002.ConsiderNullAsZero = False
        Me.txtJulho_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJulho_002.Location = New System.Drawing.Point(408, 175)
        Me.txtJulho_002.MaxLength = 20
        Me.txtJulho_002.Name = "txtJulho_002"
        Me.txtJulho_002.Required = True
        Me.txtJulho_002.Size = New System.Drawing.Size(141, 19)
        Me.txtJulho_002.TabIndex = 30
        Me.txtJulho_002.Tag = "N 13,2"
        Me.txtJulho_002.Text = ""
        '
        'txtJulho_001
        '
        Me.txtJulho_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtJulho_001.ConsiderNullAsZero = False
        Me.txtJulho_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJulho_001.Location = New System.Drawing.Point(248, 175)
        Me.txtJulho_001.MaxLength = 20
        Me.txtJulho_001.Name = "txtJulho_001"
        Me.txtJulho_001.Required = True
        Me.txtJulho_001.Size = New System.Drawing.Size(141, 19)
        Me.txtJulho_001.TabIndex = 18
        Me.txtJulho_001.Tag = "N 13,2"
        Me.txtJulho_001.Text = ""
        '
        'txtJulho_000
        '
        Me.txtJulho_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtJulho_000.ConsiderNullAsZero = False
        Me.txtJulho_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJulho_000.Location = New System.Drawing.Point(88, 175)
        Me.txtJulho_000.MaxLength = 20
        Me.txtJulho_000.Name = "txtJulho_000"
        Me.txtJulho_000.Required = True
        Me.txtJulho_000.Size = New System.Drawing.Size(141, 19)
        Me.txtJulho_000.TabIndex = 6
        Me.txtJulho_000.Tag = "N 13,2"
        Me.txtJulho_000.Text = ""
        '
        'txtJunho_002
        '
        Me.txtJunho_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtJunho_002.ConsiderNullAsZero = False
        Me.txtJunho_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJunho_002.Location = New System.Drawing.Point(408, 159)
        Me.txtJunho_002.MaxLength = 20
        Me.txtJunho_002.Name = "txtJunho_002"
        Me.txtJunho_002.Required = True
        Me.txtJunho_002.Size = New System.Drawing.Size(141, 19)
        Me.txtJunho_002.TabIndex = 29
        Me.txtJunho_002.Tag = "N 13,2"
        Me.txtJunho_002.Text = ""
        '
        'txtJunho_001
        '
        Me.txtJunho_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtJunho_001.ConsiderNullAsZero = False
        Me.txtJunho_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJunho_001.Location = New System.Drawing.Point(248, 159)
        Me.txtJunho_001.MaxLength = 20
        Me.txtJunho_001.Name = "txtJunho_001"
        Me.txtJunho_001.Required = True
        Me.txtJunho_001.Size = New System.Drawing.Size(141, 19)
        Me.txtJunho_001.TabIndex = 17
        Me.txtJunho_001.Tag = "N 13,2"
        Me.txtJunho_001.Text = ""
        '
        'txtJunho_000
        '
        Me.txtJunho_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtJunho_000.ConsiderNullAsZero = False
        Me.txtJunho_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJunho_000.Location = New System.Drawing.Point(88, 159)
        Me.txtJunho_000.MaxLength = 20
        Me.txtJunho_000.Name = "txtJunho_000"
        Me.txtJunho_000.Required = True
        Me.txtJunho_000.Size = New System.Drawing.Size(141, 19)
        Me.txtJunho_000.TabIndex = 5
        Me.txtJunho_000.Tag = "N 13,2"
        Me.txtJunho_000.Text = ""
        '
        'txtMaio_002
        '
        Me.txtMaio_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtMaio_002.ConsiderNullAsZero = False
        Me.txtMaio_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaio_002.Location = New System.Drawing.Point(408, 143)
        Me.txtMaio_002.MaxLength = 20
        Me.txtMaio_002.Name = "txtMaio_002"
        Me.txtMaio_002.Required = True
        Me.txtMaio_002.Size = New System.Drawing.Size(141, 19)
        Me.txtMaio_002.TabIndex = 28
        Me.txtMaio_002.Tag = "N 13,2"
        Me.txtMaio_002.Text = ""
        '
        'txtMaio_001
        '
        Me.txtMaio_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtMaio_001.ConsiderNullAsZero = False
        Me.txtMaio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaio_001.Location = New System.Drawing.Point(248, 143)
        Me.txtMaio_001.MaxLength = 20
        Me.txtMaio_001.Name = "txtMaio_001"
        Me.txtMaio_001.Required = True
        Me.txtMaio_001.Size = New System.Drawing.Size(141, 19)
        Me.txtMaio_001.TabIndex = 16
        Me.txtMaio_001.Tag = "N 13,2"
        Me.txtMaio_001.Text = ""
        '
        'txtMaio_000
        '
        Me.txtMaio_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtMaio_000.ConsiderNullAsZero = False
        Me.txtMaio_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaio_000.Location = New System.Drawing.Point(88, 143)
        Me.txtMaio_000.MaxLength = 20
        Me.txtMaio_000.Name = "txtMaio_000"
        Me.txtMaio_000.Required = True
        Me.txtMaio_000.Size = New System.Drawing.Size(141, 19)
        Me.txtMaio_000.TabIndex = 4
        Me.txtMaio_000.Tag = "N 13,2"
        Me.txtMaio_000.Text = ""
        '
        'txtAbril_002
        '
        Me.txtAbril_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtAbril_002.ConsiderNullAsZero = False
        Me.txtAbril_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAbril_002.Location = New System.Drawing.Point(408, 127)
        Me.txtAbril_002.MaxLength = 20
        Me.txtAbril_002.Name = "txtAbril_002"
        Me.txtAbril_002.Required = True
        Me.txtAbril_002.Size = New System.Drawing.Size(141, 19)
        Me.txtAbril_002.TabIndex = 27
        Me.txtAbril_002.Tag = "N 13,2"
        Me.txtAbril_002.Text = ""
        '
        'txtAbril_001
        '
        Me.txtAbril_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtAbril_001.ConsiderNullAsZero = False
        Me.txtAbril_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAbril_001.Location = New System.Drawing.Point(248, 127)
        Me.txtAbril_001.MaxLength = 20
        Me.txtAbril_001.Name = "txtAbril_001"
        Me.txtAbril_001.Required = True
        Me.txtAbril_001.Size = New System.Drawing.Size(141, 19)
        Me.txtAbril_001.TabIndex = 15
        Me.txtAbril_001.Tag = "N 13,2"
        Me.txtAbril_001.Text = ""
        '
        'txtAbril_000
        '
        Me.txtAbril_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtAbril_000.ConsiderNullAsZero = False
        Me.txtAbril_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAbril_000.Location = New System.Drawing.Point(88, 127)
        Me.txtAbril_000.MaxLength = 20
        Me.txtAbril_000.Name = "txtAbril_000"
        Me.txtAbril_000.Required = True
        Me.txtAbril_000.Size = New System.Drawing.Size(141, 19)
        Me.txtAbril_000.TabIndex = 3
        Me.txtAbril_000.Tag = "N 13,2"
        Me.txtAbril_000.Text = ""
        '
        'txtMarco_002
        '
        Me.txtMarco_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtMarco_002.ConsiderNullAsZero = False
        Me.txtMarco_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMarco_002.Location = New System.Drawing.Point(408, 111)
        Me.txtMarco_002.MaxLength = 20
        Me.txtMarco_002.Name = "txtMarco_002"
        Me.txtMarco_002.Required = True
        Me.txtMarco_002.Size = New System.Drawing.Size(141, 19)
        Me.txtMarco_002.TabIndex = 26
        Me.txtMarco_002.Tag = "N 13,2"
        Me.txtMarco_002.Text = ""
        '
        'txtMarco_001
        '
        Me.txtMarco_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtMarco_001.ConsiderNullAsZero = False
        Me.txtMarco_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMarco_001.Location = New System.Drawing.Point(248, 111)
        Me.txtMarco_001.MaxLength = 20
        Me.txtMarco_001.Name = "txtMarco_001"
        Me.txtMarco_001.Required = True
        Me.txtMarco_001.Size = New System.Drawing.Size(141, 19)
        Me.txtMarco_001.TabIndex = 14
        Me.txtMarco_001.Tag = "N 13,2"
        Me.txtMarco_001.Text = ""
        '
        'txtMarco_000
        '
        Me.txtMarco_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtMarco_000.ConsiderNullAsZero = False
        Me.txtMarco_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMarco_000.Location = New System.Drawing.Point(88, 111)
        Me.txtMarco_000.MaxLength = 20
        Me.txtMarco_000.Name = "txtMarco_000"
        Me.txtMarco_000.Required = True
        Me.txtMarco_000.Size = New System.Drawing.Size(141, 19)
        Me.txtMarco_000.TabIndex = 2
        Me.txtMarco_000.Tag = "N 13,2"
        Me.txtMarco_000.Text = ""
        '
        'txtFevereiro_002
        '
        Me.txtFevereiro_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtFevereiro_002.ConsiderNullAsZero = False
        Me.txtFevereiro_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFevereiro_002.Location = New System.Drawing.Point(408, 95)
        Me.txtFevereiro_002.MaxLength = 20
        Me.txtFevereiro_002.Name = "txtFevereiro_002"
        Me.txtFevereiro_002.Required = True
        Me.txtFevereiro_002.Size = New System.Drawing.Size(141, 19)
        Me.txtFevereiro_002.TabIndex = 25
        Me.txtFevereiro_002.Tag = "N 13,2"
        Me.txtFevereiro_002.Text = ""
        '
        'txtFevereiro_001
        '
        Me.txtFevereiro_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtFevereiro_001.ConsiderNullAsZero = False
        Me.txtFevereiro_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFevereiro_001.Location = New System.Drawing.Point(248, 95)
        Me.txtFevereiro_001.MaxLength = 20
        Me.txtFevereiro_001.Name = "txtFevereiro_001"
        Me.txtFevereiro_001.Required = True
        Me.txtFevereiro_001.Size = New System.Drawing.Size(141, 19)
        Me.txtFevereiro_001.TabIndex = 13
        Me.txtFevereiro_001.Tag = "N 13,2"
        Me.txtFevereiro_001.Text = ""
        '
        'txtFevereiro_000
        '
        Me.txtFevereiro_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtFevereiro_000.ConsiderNullAsZero = False
        Me.txtFevereiro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFevereiro_000.Location = New System.Drawing.Point(88, 95)
        Me.txtFevereiro_000.MaxLength = 20
        Me.txtFevereiro_000.Name = "txtFevereiro_000"
        Me.txtFevereiro_000.Required = True
        Me.txtFevereiro_000.Size = New System.Drawing.Size(141, 19)
        Me.txtFevereiro_000.TabIndex = 1
        Me.txtFevereiro_000.Tag = "N 13,2"
        Me.txtFevereiro_000.Text = ""
        '
        'txtJaneiro_002
        '
        Me.txtJaneiro_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtJaneiro_002.ConsiderNullAsZero = False
        Me.txtJaneiro_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJaneiro_002.Location = New System.Drawing.Point(408, 79)
        Me.txtJaneiro_002.MaxLength = 20
        Me.txtJaneiro_002.Name = "txtJaneiro_002"
        Me.txtJaneiro_002.Required = True
        Me.txtJaneiro_002.Size = New System.Drawing.Size(141, 19)
        Me.txtJaneiro_002.TabIndex = 24
        Me.txtJaneiro_002.Tag = "N 13,2"
        Me.txtJaneiro_002.Text = ""
        '
        'txtJaneiro_001
        '
        Me.txtJaneiro_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtJaneiro_001.ConsiderNullAsZero = False
        Me.txtJaneiro_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJaneiro_001.Location = New System.Drawing.Point(248, 79)
        Me.txtJaneiro_001.MaxLength = 20
        Me.txtJaneiro_001.Name = "txtJaneiro_001"
        Me.txtJaneiro_001.Required = True
        Me.txtJaneiro_001.Size = New System.Drawing.Size(141, 19)
        Me.txtJaneiro_001.TabIndex = 12
        Me.txtJaneiro_001.Tag = "N 13,2"
        Me.txtJaneiro_001.Text = ""
        '
        'txtJaneiro_000
        '
        Me.txtJaneiro_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtJaneiro_000.ConsiderNullAsZero = False
        Me.txtJaneiro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJaneiro_000.Location = New System.Drawing.Point(88, 79)
        Me.txtJaneiro_000.MaxLength = 20
        Me.txtJaneiro_000.Name = "txtJaneiro_000"
        Me.txtJaneiro_000.Required = True
        Me.txtJaneiro_000.Size = New System.Drawing.Size(141, 19)
        Me.txtJaneiro_000.TabIndex = 0
        Me.txtJaneiro_000.Tag = "N 13,2"
        Me.txtJaneiro_000.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(566, 39)
        Me.sbbButtonBar.TabIndex = 55
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "A"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Importar Receitas Anteriores"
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
        'Label14
        '
        Me.Label14.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label14.AutoSize = False
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(16, 287)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(65, 13)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "Total:"
        '
        'Label13
        '
        Me.Label13.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label13.AutoSize = False
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(16, 255)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 13)
        Me.Label13.TabIndex = 40
        Me.Label13.Text = "Dezembro:"
        '
        'Label12
        '
        Me.Label12.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label12.AutoSize = False
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(16, 239)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(65, 13)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "Novembro:"
        '
        'Label11
        '
        Me.Label11.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label11.AutoSize = False
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(16, 223)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 13)
        Me.Label11.TabIndex = 54
        Me.Label11.Text = "Outubro:"
        '
        'Label10
        '
        Me.Label10.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label10.AutoSize = False
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(16, 207)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 13)
        Me.Label10.TabIndex = 53
        Me.Label10.Text = "Setembro:"
        '
        'Label9
        '
        Me.Label9.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label9.AutoSize = False
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(16, 191)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 13)
        Me.Label9.TabIndex = 52
        Me.Label9.Text = "Agosto:"
        '
        'Label8
        '
        Me.Label8.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label8.AutoSize = False
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(16, 175)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 51
        Me.Label8.Text = "Julho:"
        '
        'Label7
        '
        Me.Label7.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label7.AutoSize = False
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(16, 159)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 50
        Me.Label7.Text = "Junho:"
        '
        'Label6
        '
        Me.Label6.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label6.AutoSize = False
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(16, 143)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 49
        Me.Label6.Text = "Maio:"
        '
        'Label5
        '
        Me.Label5.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label5.AutoSize = False
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 127)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 13)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Abril:"
        '
        'Label3
        '
        Me.Label3.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "Março:"
        '
        'Label2
        '
        Me.Label2.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 95)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "Fevereiro:"
        '
        'Label1
        '
        Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Janeiro:"
        '
        'lblAno_002
        '
        Me.lblAno_002.AutoSize = False
        Me.lblAno_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblAno_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAno_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAno_002.Location = New System.Drawing.Point(460, 59)
        Me.lblAno_002.Name = "lblAno_002"
        Me.lblAno_002.Size = New System.Drawing.Size(33, 13)
        Me.lblAno_002.TabIndex = 44
        '
        'lblAno_001
        '
        Me.lblAno_001.AutoSize = False
        Me.lblAno_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblAno_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAno_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAno_001.Location = New System.Drawing.Point(300, 59)
        Me.lblAno_001.Name = "lblAno_001"
        Me.lblAno_001.Size = New System.Drawing.Size(33, 13)
        Me.lblAno_001.TabIndex = 43
        '
        'lblAno_000
        '
        Me.lblAno_000.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblAno_000.AutoSize = False
        Me.lblAno_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblAno_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAno_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAno_000.Location = New System.Drawing.Point(140, 59)
        Me.lblAno_000.Name = "lblAno_000"
        Me.lblAno_000.Size = New System.Drawing.Size(33, 13)
        Me.lblAno_000.TabIndex = 41
        '
        'frmArrecadacaoAcumulada
        '
        Me.ClientSize = New System.Drawing.Size(566, 311)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(161, 122)
        Me.MaxButton = False
        Me.Name = "frmArrecadacaoAcumulada"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Cadastramento da Tabela de Arrecadação Acumulada"
        Me.Controls.Add(Me.txtTotal_002)
        Me.Controls.Add(Me.txtTotal_001)
        Me.Controls.Add(Me.txtTotal_000)
        Me.Controls.Add(Me.txtDezembro_002)
        Me.Controls.Add(Me.txtDezembro_001)
        Me.Controls.Add(Me.txtDezembro_000)
        Me.Controls.Add(Me.txtNovembro_002)
        Me.Controls.Add(Me.txtNovembro_001)
        Me.Controls.Add(Me.txtNovembro_000)
        Me.Controls.Add(Me.txtOutubro_002)
        Me.Controls.Add(Me.txtOutubro_001)
        Me.Controls.Add(Me.txtOutubro_000)
        Me.Controls.Add(Me.txtSetembro_002)
        Me.Controls.Add(Me.txtSetembro_001)
        Me.Controls.Add(Me.txtSetembro_000)
        Me.Controls.Add(Me.txtAgosto_002)
        Me.Controls.Add(Me.txtAgosto_001)
        Me.Controls.Add(Me.txtAgosto_000)
        Me.Controls.Add(Me.txtJulho_002)
        Me.Controls.Add(Me.txtJulho_001)
        Me.Controls.Add(Me.txtJulho_000)
        Me.Controls.Add(Me.txtJunho_002)
        Me.Controls.Add(Me.txtJunho_001)
        Me.Controls.Add(Me.txtJunho_000)
        Me.Controls.Add(Me.txtMaio_002)
        Me.Controls.Add(Me.txtMaio_001)
        Me.Controls.Add(Me.txtMaio_000)
        Me.Controls.Add(Me.txtAbril_002)
        Me.Controls.Add(Me.txtAbril_001)
        Me.Controls.Add(Me.txtAbril_000)
        Me.Controls.Add(Me.txtMarco_002)
        Me.Controls.Add(Me.txtMarco_001)
        Me.Controls.Add(Me.txtMarco_000)
        Me.Controls.Add(Me.txtFevereiro_002)
        Me.Controls.Add(Me.txtFevereiro_001)
        Me.Controls.Add(Me.txtFevereiro_000)
        Me.Controls.Add(Me.txtJaneiro_002)
        Me.Controls.Add(Me.txtJaneiro_001)
        Me.Controls.Add(Me.txtJaneiro_000)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblAno_002)
        Me.Controls.Add(Me.lblAno_001)
        Me.Controls.Add(Me.lblAno_000)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtTotal_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotal_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotal_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDezembro_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDezembro_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDezembro_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNovembro_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNovembro_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNovembro_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOutubro_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOutubro_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOutubro_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSetembro_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSetembro_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSetembro_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAgosto_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAgosto_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAgosto_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJulho_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJulho_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJulho_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJunho_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJunho_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJunho_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaio_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaio_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaio_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAbril_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAbril_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAbril_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMarco_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMarco_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMarco_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFevereiro_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFevereiro_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFevereiro_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJaneiro_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJaneiro_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJaneiro_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents txtTotal_002 As SUControls.SUMask
    Public WithEvents txtTotal_001 As SUControls.SUMask
    Public WithEvents txtTotal_000 As SUControls.SUMask
    Public WithEvents txtDezembro_002 As SUControls.SUMask
    Public WithEvents txtDezembro_001 As SUControls.SUMask
    Public WithEvents txtDezembro_000 As SUControls.SUMask
    Public WithEvents txtNovembro_002 As SUControls.SUMask
    Public WithEvents txtNovembro_001 As SUControls.SUMask
    Public WithEvents txtNovembro_000 As SUControls.SUMask
    Public WithEvents txtOutubro_002 As SUControls.SUMask
    Public WithEvents txtOutubro_001 As SUControls.SUMask
    Public WithEvents txtOutubro_000 As SUControls.SUMask
    Public WithEvents txtSetembro_002 As SUControls.SUMask
    Public WithEvents txtSetembro_001 As SUControls.SUMask
    Public WithEvents txtSetembro_000 As SUControls.SUMask
    Public WithEvents txtAgosto_002 As SUControls.SUMask
    Public WithEvents txtAgosto_001 As SUControls.SUMask
    Public WithEvents txtAgosto_000 As SUControls.SUMask
    Public WithEvents txtJulho_002 As SUControls.SUMask
    Public WithEvents txtJulho_001 As SUControls.SUMask
    Public WithEvents txtJulho_000 As SUControls.SUMask
    Public WithEvents txtJunho_002 As SUControls.SUMask
    Public WithEvents txtJunho_001 As SUControls.SUMask
    Public WithEvents txtJunho_000 As SUControls.SUMask
    Public WithEvents txtMaio_002 As SUControls.SUMask
    Public WithEvents txtMaio_001 As SUControls.SUMask
    Public WithEvents txtMaio_000 As SUControls.SUMask
    Public WithEvents txtAbril_002 As SUControls.SUMask
    Public WithEvents txtAbril_001 As SUControls.SUMask
    Public WithEvents txtAbril_000 As SUControls.SUMask
    Public WithEvents txtMarco_002 As SUControls.SUMask
    Public WithEvents txtMarco_001 As SUControls.SUMask
    Public WithEvents txtMarco_000 As SUControls.SUMask
    Public WithEvents txtFevereiro_002 As SUControls.SUMask
    Public WithEvents txtFevereiro_001 As SUControls.SUMask
    Public WithEvents txtFevereiro_000 As SUControls.SUMask
    Public WithEvents txtJaneiro_002 As SUControls.SUMask
    Public WithEvents txtJaneiro_001 As SUControls.SUMask
    Public WithEvents txtJaneiro_000 As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents Label9 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblAno_002 As SUControls.SULabel
    Public WithEvents lblAno_001 As SUControls.SULabel
    Public WithEvents lblAno_000 As SUControls.SULabel
End Class
