<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMANADParGeracao
    Inherits Torravo.GP.frmBase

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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim sbbButtonItem1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonItem2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.PanControle = New SUControls.SUPictureBox()
        Me.Frame3 = New SUControls.SUFrame()
        Me.OptInComDadosInfRegL = New SUControls.SUOptionButton()
        Me.OptInSemDadosInfRegL = New SUControls.SUOptionButton()
        Me.Frame2 = New SUControls.SUFrame()
        Me.OptInSemDadosInfRegI = New SUControls.SUOptionButton()
        Me.OptInComDadosInfRegI = New SUControls.SUOptionButton()
        Me.mskTipoRegTotaliz9900 = New SUControls.SUFrame()
        Me.chkInK300 = New SUControls.SUCheckBox()
        Me.chkInK250 = New SUControls.SUCheckBox()
        Me.chkInK200 = New SUControls.SUCheckBox()
        Me.chkInK150 = New SUControls.SUCheckBox()
        Me.chkInK100 = New SUControls.SUCheckBox()
        Me.chkInK050 = New SUControls.SUCheckBox()
        Me.Frame1 = New SUControls.SUFrame()
        Me.OptInComDadosInfReg0 = New SUControls.SUOptionButton()
        Me.OptInSemDadosInfReg0 = New SUControls.SUOptionButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.OptInComEscrituracao = New SUControls.SUOptionButton()
        Me.OptInSemCentralizacao = New SUControls.SUOptionButton()
        Me.OptInCentralizador = New SUControls.SUOptionButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskInscMunicipal = New SUControls.SUMask()
        Me.mskInscSuframa = New SUControls.SUMask()
        Me.mskcdVersao = New SUControls.SUMask()
        Me.mskcdFinalidade = New SUControls.SUMask()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.OptInValidacao = New SUControls.SUOptionButton()
        Me.OptInImportArquivo = New SUControls.SUOptionButton()
        Me.OptInDigDados = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.PanControle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanControle.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.mskTipoRegTotaliz9900.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskInscMunicipal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskInscSuframa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFinalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanControle
        '
        Me.PanControle.BackColor = System.Drawing.SystemColors.Control
        Me.PanControle.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.PanControle.Controls.Add(Me.Frame3)
        Me.PanControle.Controls.Add(Me.Frame2)
        Me.PanControle.Controls.Add(Me.mskTipoRegTotaliz9900)
        Me.PanControle.Controls.Add(Me.Frame1)
        Me.PanControle.Controls.Add(Me.Frame3D1)
        Me.PanControle.Controls.Add(Me.Frame3D2)
        Me.PanControle.Controls.Add(Me.Frame3D3)
        Me.PanControle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanControle.ForeColor = System.Drawing.SystemColors.Control
        Me.PanControle.Location = New System.Drawing.Point(-8, 39)
        Me.PanControle.Name = "PanControle"
        Me.PanControle.Size = New System.Drawing.Size(686, 259)
        Me.PanControle.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.OptInComDadosInfRegL)
        Me.Frame3.Controls.Add(Me.OptInSemDadosInfRegL)
        Me.Frame3.Enabled = False
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(292, 164)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(389, 49)
        Me.Frame3.TabIndex = 28
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Paramêtro de abertura do bloco ""L"""
        '
        'OptInComDadosInfRegL
        '
        Me.OptInComDadosInfRegL.BackColor = System.Drawing.SystemColors.Control
        Me.OptInComDadosInfRegL.Enabled = False
        Me.OptInComDadosInfRegL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInComDadosInfRegL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInComDadosInfRegL.Location = New System.Drawing.Point(11, 21)
        Me.OptInComDadosInfRegL.Name = "OptInComDadosInfRegL"
        Me.OptInComDadosInfRegL.Size = New System.Drawing.Size(169, 18)
        Me.OptInComDadosInfRegL.TabIndex = 30
        Me.OptInComDadosInfRegL.TabStop = True
        Me.OptInComDadosInfRegL.Text = "Bloco com dados info&rmados"
        Me.OptInComDadosInfRegL.UseVisualStyleBackColor = False
        '
        'OptInSemDadosInfRegL
        '
        Me.OptInSemDadosInfRegL.BackColor = System.Drawing.SystemColors.Control
        Me.OptInSemDadosInfRegL.Checked = True
        Me.OptInSemDadosInfRegL.Enabled = False
        Me.OptInSemDadosInfRegL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInSemDadosInfRegL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInSemDadosInfRegL.Location = New System.Drawing.Point(187, 21)
        Me.OptInSemDadosInfRegL.Name = "OptInSemDadosInfRegL"
        Me.OptInSemDadosInfRegL.Size = New System.Drawing.Size(195, 18)
        Me.OptInSemDadosInfRegL.TabIndex = 29
        Me.OptInSemDadosInfRegL.TabStop = True
        Me.OptInSemDadosInfRegL.Text = "Bloco sem dados i&nformados"
        Me.OptInSemDadosInfRegL.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.OptInSemDadosInfRegI)
        Me.Frame2.Controls.Add(Me.OptInComDadosInfRegI)
        Me.Frame2.Enabled = False
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(292, 112)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(389, 49)
        Me.Frame2.TabIndex = 25
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Paramêtro de abertura do bloco ""I"""
        '
        'OptInSemDadosInfRegI
        '
        Me.OptInSemDadosInfRegI.BackColor = System.Drawing.SystemColors.Control
        Me.OptInSemDadosInfRegI.Checked = True
        Me.OptInSemDadosInfRegI.Enabled = False
        Me.OptInSemDadosInfRegI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInSemDadosInfRegI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInSemDadosInfRegI.Location = New System.Drawing.Point(187, 21)
        Me.OptInSemDadosInfRegI.Name = "OptInSemDadosInfRegI"
        Me.OptInSemDadosInfRegI.Size = New System.Drawing.Size(195, 18)
        Me.OptInSemDadosInfRegI.TabIndex = 27
        Me.OptInSemDadosInfRegI.TabStop = True
        Me.OptInSemDadosInfRegI.Text = "Bloco sem d&ados informados"
        Me.OptInSemDadosInfRegI.UseVisualStyleBackColor = False
        '
        'OptInComDadosInfRegI
        '
        Me.OptInComDadosInfRegI.BackColor = System.Drawing.SystemColors.Control
        Me.OptInComDadosInfRegI.Enabled = False
        Me.OptInComDadosInfRegI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInComDadosInfRegI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInComDadosInfRegI.Location = New System.Drawing.Point(11, 21)
        Me.OptInComDadosInfRegI.Name = "OptInComDadosInfRegI"
        Me.OptInComDadosInfRegI.Size = New System.Drawing.Size(169, 18)
        Me.OptInComDadosInfRegI.TabIndex = 26
        Me.OptInComDadosInfRegI.TabStop = True
        Me.OptInComDadosInfRegI.Text = "Bl&oco com dados informados"
        Me.OptInComDadosInfRegI.UseVisualStyleBackColor = False
        '
        'mskTipoRegTotaliz9900
        '
        Me.mskTipoRegTotaliz9900.BackColor = System.Drawing.SystemColors.Control
        Me.mskTipoRegTotaliz9900.Controls.Add(Me.chkInK300)
        Me.mskTipoRegTotaliz9900.Controls.Add(Me.chkInK250)
        Me.mskTipoRegTotaliz9900.Controls.Add(Me.chkInK200)
        Me.mskTipoRegTotaliz9900.Controls.Add(Me.chkInK150)
        Me.mskTipoRegTotaliz9900.Controls.Add(Me.chkInK100)
        Me.mskTipoRegTotaliz9900.Controls.Add(Me.chkInK050)
        Me.mskTipoRegTotaliz9900.Enabled = False
        Me.mskTipoRegTotaliz9900.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoRegTotaliz9900.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mskTipoRegTotaliz9900.Location = New System.Drawing.Point(12, 212)
        Me.mskTipoRegTotaliz9900.Name = "mskTipoRegTotaliz9900"
        Me.mskTipoRegTotaliz9900.Size = New System.Drawing.Size(669, 40)
        Me.mskTipoRegTotaliz9900.TabIndex = 18
        Me.mskTipoRegTotaliz9900.TabStop = False
        Me.mskTipoRegTotaliz9900.Text = "Tipo de Registro para Totalização (reg. Tipo 9900)"
        '
        'chkInK300
        '
        Me.chkInK300.BackColor = System.Drawing.SystemColors.Control
        Me.chkInK300.Enabled = False
        Me.chkInK300.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInK300.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInK300.Location = New System.Drawing.Point(592, 20)
        Me.chkInK300.Name = "chkInK300"
        Me.chkInK300.Size = New System.Drawing.Size(65, 18)
        Me.chkInK300.TabIndex = 24
        Me.chkInK300.Text = "K&300"
        Me.chkInK300.UseVisualStyleBackColor = False
        '
        'chkInK250
        '
        Me.chkInK250.BackColor = System.Drawing.SystemColors.Control
        Me.chkInK250.Enabled = False
        Me.chkInK250.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInK250.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInK250.Location = New System.Drawing.Point(244, 20)
        Me.chkInK250.Name = "chkInK250"
        Me.chkInK250.Size = New System.Drawing.Size(65, 18)
        Me.chkInK250.TabIndex = 23
        Me.chkInK250.Text = "K&250"
        Me.chkInK250.UseVisualStyleBackColor = False
        '
        'chkInK200
        '
        Me.chkInK200.BackColor = System.Drawing.SystemColors.Control
        Me.chkInK200.Enabled = False
        Me.chkInK200.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInK200.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInK200.Location = New System.Drawing.Point(492, 20)
        Me.chkInK200.Name = "chkInK200"
        Me.chkInK200.Size = New System.Drawing.Size(65, 18)
        Me.chkInK200.TabIndex = 22
        Me.chkInK200.Text = "&K200"
        Me.chkInK200.UseVisualStyleBackColor = False
        '
        'chkInK150
        '
        Me.chkInK150.BackColor = System.Drawing.SystemColors.Control
        Me.chkInK150.Enabled = False
        Me.chkInK150.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInK150.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInK150.Location = New System.Drawing.Point(112, 20)
        Me.chkInK150.Name = "chkInK150"
        Me.chkInK150.Size = New System.Drawing.Size(65, 18)
        Me.chkInK150.TabIndex = 21
        Me.chkInK150.Text = "K&150"
        Me.chkInK150.UseVisualStyleBackColor = False
        '
        'chkInK100
        '
        Me.chkInK100.BackColor = System.Drawing.SystemColors.Control
        Me.chkInK100.Enabled = False
        Me.chkInK100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInK100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInK100.Location = New System.Drawing.Point(364, 20)
        Me.chkInK100.Name = "chkInK100"
        Me.chkInK100.Size = New System.Drawing.Size(65, 18)
        Me.chkInK100.TabIndex = 20
        Me.chkInK100.Text = "K1&00"
        Me.chkInK100.UseVisualStyleBackColor = False
        '
        'chkInK050
        '
        Me.chkInK050.BackColor = System.Drawing.SystemColors.Control
        Me.chkInK050.Enabled = False
        Me.chkInK050.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInK050.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInK050.Location = New System.Drawing.Point(8, 20)
        Me.chkInK050.Name = "chkInK050"
        Me.chkInK050.Size = New System.Drawing.Size(65, 18)
        Me.chkInK050.TabIndex = 19
        Me.chkInK050.Text = "K0&50"
        Me.chkInK050.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptInComDadosInfReg0)
        Me.Frame1.Controls.Add(Me.OptInSemDadosInfReg0)
        Me.Frame1.Enabled = False
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(292, 60)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(389, 49)
        Me.Frame1.TabIndex = 15
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Paramêtro de abertura do bloco ""0"" e ""9001"""
        '
        'OptInComDadosInfReg0
        '
        Me.OptInComDadosInfReg0.BackColor = System.Drawing.SystemColors.Control
        Me.OptInComDadosInfReg0.Enabled = False
        Me.OptInComDadosInfReg0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInComDadosInfReg0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInComDadosInfReg0.Location = New System.Drawing.Point(11, 21)
        Me.OptInComDadosInfReg0.Name = "OptInComDadosInfReg0"
        Me.OptInComDadosInfReg0.Size = New System.Drawing.Size(169, 18)
        Me.OptInComDadosInfReg0.TabIndex = 17
        Me.OptInComDadosInfReg0.TabStop = True
        Me.OptInComDadosInfReg0.Text = "&Bloco com dados informados"
        Me.OptInComDadosInfReg0.UseVisualStyleBackColor = False
        '
        'OptInSemDadosInfReg0
        '
        Me.OptInSemDadosInfReg0.BackColor = System.Drawing.SystemColors.Control
        Me.OptInSemDadosInfReg0.Checked = True
        Me.OptInSemDadosInfReg0.Enabled = False
        Me.OptInSemDadosInfReg0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInSemDadosInfReg0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInSemDadosInfReg0.Location = New System.Drawing.Point(187, 21)
        Me.OptInSemDadosInfReg0.Name = "OptInSemDadosInfReg0"
        Me.OptInSemDadosInfReg0.Size = New System.Drawing.Size(187, 18)
        Me.OptInSemDadosInfReg0.TabIndex = 16
        Me.OptInSemDadosInfReg0.TabStop = True
        Me.OptInSemDadosInfReg0.Text = "Bloco &sem dados informados"
        Me.OptInSemDadosInfReg0.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.OptInComEscrituracao)
        Me.Frame3D1.Controls.Add(Me.OptInSemCentralizacao)
        Me.Frame3D1.Controls.Add(Me.OptInCentralizador)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(12, 8)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(273, 81)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Centralização de Escrituração"
        '
        'OptInComEscrituracao
        '
        Me.OptInComEscrituracao.BackColor = System.Drawing.SystemColors.Control
        Me.OptInComEscrituracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInComEscrituracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInComEscrituracao.Location = New System.Drawing.Point(22, 56)
        Me.OptInComEscrituracao.Name = "OptInComEscrituracao"
        Me.OptInComEscrituracao.Size = New System.Drawing.Size(257, 18)
        Me.OptInComEscrituracao.TabIndex = 3
        Me.OptInComEscrituracao.Text = "Estabelecimento com &escrituração centralizada"
        Me.OptInComEscrituracao.UseVisualStyleBackColor = False
        '
        'OptInSemCentralizacao
        '
        Me.OptInSemCentralizacao.BackColor = System.Drawing.SystemColors.Control
        Me.OptInSemCentralizacao.Checked = True
        Me.OptInSemCentralizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInSemCentralizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInSemCentralizacao.Location = New System.Drawing.Point(22, 18)
        Me.OptInSemCentralizacao.Name = "OptInSemCentralizacao"
        Me.OptInSemCentralizacao.Size = New System.Drawing.Size(203, 18)
        Me.OptInSemCentralizacao.TabIndex = 1
        Me.OptInSemCentralizacao.TabStop = True
        Me.OptInSemCentralizacao.Text = "Es&tabelecimento sem centralização"
        Me.OptInSemCentralizacao.UseVisualStyleBackColor = False
        '
        'OptInCentralizador
        '
        Me.OptInCentralizador.BackColor = System.Drawing.SystemColors.Control
        Me.OptInCentralizador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInCentralizador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInCentralizador.Location = New System.Drawing.Point(22, 36)
        Me.OptInCentralizador.Name = "OptInCentralizador"
        Me.OptInCentralizador.Size = New System.Drawing.Size(190, 18)
        Me.OptInCentralizador.TabIndex = 2
        Me.OptInCentralizador.Text = "Estabelecimento centrali&zador"
        Me.OptInCentralizador.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskInscMunicipal)
        Me.Frame3D2.Controls.Add(Me.mskInscSuframa)
        Me.Frame3D2.Controls.Add(Me.mskcdVersao)
        Me.Frame3D2.Controls.Add(Me.mskcdFinalidade)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(12, 96)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(273, 116)
        Me.Frame3D2.TabIndex = 4
        Me.Frame3D2.TabStop = False
        '
        'mskInscMunicipal
        '
        Me.mskInscMunicipal.Caption = "Inscrição &Municipal:"
        Me.mskInscMunicipal.ConsiderNullAsZero = False
        Me.mskInscMunicipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInscMunicipal.KeyPreview = True
        Me.mskInscMunicipal.Location = New System.Drawing.Point(39, 18)
        Me.mskInscMunicipal.MaxLength = 14
        Me.mskInscMunicipal.Name = "mskInscMunicipal"
        Me.mskInscMunicipal.Scrollbars = SUControls.SUMaskScrollbars.SU_None
        Me.mskInscMunicipal.Size = New System.Drawing.Size(201, 20)
        Me.mskInscMunicipal.TabIndex = 4
        '
        'mskInscSuframa
        '
        Me.mskInscSuframa.Caption = "Inscrição S&uframa:"
        Me.mskInscSuframa.ConsiderNullAsZero = False
        Me.mskInscSuframa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInscSuframa.KeyPreview = True
        Me.mskInscSuframa.Location = New System.Drawing.Point(43, 41)
        Me.mskInscSuframa.MaxLength = 9
        Me.mskInscSuframa.Name = "mskInscSuframa"
        Me.mskInscSuframa.Scrollbars = SUControls.SUMaskScrollbars.SU_None
        Me.mskInscSuframa.Size = New System.Drawing.Size(171, 20)
        Me.mskInscSuframa.TabIndex = 5
        '
        'mskcdVersao
        '
        Me.mskcdVersao.Alignment = SUControls.SUMaskAlignment.SU_Right
        Me.mskcdVersao.Caption = "&Código da Versão MANAD:"
        Me.mskcdVersao.ConsiderNullAsZero = False
        Me.mskcdVersao.DataType = SUControls.SUMaskDataType.SU_Integer
        Me.mskcdVersao.Enabled = False
        Me.mskcdVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVersao.KeyPreview = True
        Me.mskcdVersao.Location = New System.Drawing.Point(4, 66)
        Me.mskcdVersao.Mask = "##0"
        Me.mskcdVersao.Name = "mskcdVersao"
        Me.mskcdVersao.Scrollbars = SUControls.SUMaskScrollbars.SU_None
        Me.mskcdVersao.Size = New System.Drawing.Size(177, 20)
        Me.mskcdVersao.TabIndex = 6
        '
        'mskcdFinalidade
        '
        Me.mskcdFinalidade.Alignment = SUControls.SUMaskAlignment.SU_Right
        Me.mskcdFinalidade.Caption = "&Finalidade:"
        Me.mskcdFinalidade.ConsiderNullAsZero = False
        Me.mskcdFinalidade.DataType = SUControls.SUMaskDataType.SU_Integer
        Me.mskcdFinalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFinalidade.KeyPreview = True
        Me.mskcdFinalidade.Location = New System.Drawing.Point(80, 88)
        Me.mskcdFinalidade.Mask = "#0"
        Me.mskcdFinalidade.Name = "mskcdFinalidade"
        Me.mskcdFinalidade.Scrollbars = SUControls.SUMaskScrollbars.SU_None
        Me.mskcdFinalidade.Size = New System.Drawing.Size(93, 20)
        Me.mskcdFinalidade.TabIndex = 7
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.OptInValidacao)
        Me.Frame3D3.Controls.Add(Me.OptInImportArquivo)
        Me.Frame3D3.Controls.Add(Me.OptInDigDados)
        Me.Frame3D3.Enabled = False
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(292, 8)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(389, 49)
        Me.Frame3D3.TabIndex = 8
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Tipo de Entrada de Dados"
        '
        'OptInValidacao
        '
        Me.OptInValidacao.BackColor = System.Drawing.SystemColors.Control
        Me.OptInValidacao.Checked = True
        Me.OptInValidacao.Enabled = False
        Me.OptInValidacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInValidacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInValidacao.Location = New System.Drawing.Point(266, 21)
        Me.OptInValidacao.Name = "OptInValidacao"
        Me.OptInValidacao.Size = New System.Drawing.Size(130, 18)
        Me.OptInValidacao.TabIndex = 11
        Me.OptInValidacao.TabStop = True
        Me.OptInValidacao.Text = "&Validação de Arquivo"
        Me.OptInValidacao.UseVisualStyleBackColor = False
        '
        'OptInImportArquivo
        '
        Me.OptInImportArquivo.BackColor = System.Drawing.SystemColors.Control
        Me.OptInImportArquivo.Enabled = False
        Me.OptInImportArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInImportArquivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInImportArquivo.Location = New System.Drawing.Point(131, 21)
        Me.OptInImportArquivo.Name = "OptInImportArquivo"
        Me.OptInImportArquivo.Size = New System.Drawing.Size(139, 18)
        Me.OptInImportArquivo.TabIndex = 10
        Me.OptInImportArquivo.TabStop = True
        Me.OptInImportArquivo.Text = "&Importação de Arquivo"
        Me.OptInImportArquivo.UseVisualStyleBackColor = False
        '
        'OptInDigDados
        '
        Me.OptInDigDados.BackColor = System.Drawing.SystemColors.Control
        Me.OptInDigDados.Enabled = False
        Me.OptInDigDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInDigDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInDigDados.Location = New System.Drawing.Point(11, 21)
        Me.OptInDigDados.Name = "OptInDigDados"
        Me.OptInDigDados.Size = New System.Drawing.Size(120, 18)
        Me.OptInDigDados.TabIndex = 9
        Me.OptInDigDados.TabStop = True
        Me.OptInDigDados.Text = "&Digitação de Dados"
        Me.OptInDigDados.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonItem1.AccessKey = "G"
        sbbButtonItem1.Default = True
        sbbButtonItem1.Text = "Grava"
        sbbButtonItem2.AccessKey = "L"
        sbbButtonItem2.CausesValidation = False
        sbbButtonItem2.Default = True
        sbbButtonItem2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonItem1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonItem2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(681, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'frmMANADParGeracao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(681, 301)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.PanControle)
        Me.HelpContextID = 358080
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(78, 258)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMANADParGeracao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros de Geração"
        CType(Me.PanControle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanControle.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.mskTipoRegTotaliz9900.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskInscMunicipal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskInscSuframa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVersao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFinalidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents PanControle As SUControls.SUPictureBox
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents OptInComDadosInfRegL As SUControls.SUOptionButton
    Public WithEvents OptInSemDadosInfRegL As SUControls.SUOptionButton
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents OptInSemDadosInfRegI As SUControls.SUOptionButton
    Public WithEvents OptInComDadosInfRegI As SUControls.SUOptionButton
    Public WithEvents mskTipoRegTotaliz9900 As SUControls.SUFrame
    Public WithEvents chkInK300 As SUControls.SUCheckBox
    Public WithEvents chkInK250 As SUControls.SUCheckBox
    Public WithEvents chkInK200 As SUControls.SUCheckBox
    Public WithEvents chkInK150 As SUControls.SUCheckBox
    Public WithEvents chkInK100 As SUControls.SUCheckBox
    Public WithEvents chkInK050 As SUControls.SUCheckBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents OptInComDadosInfReg0 As SUControls.SUOptionButton
    Public WithEvents OptInSemDadosInfReg0 As SUControls.SUOptionButton
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents OptInComEscrituracao As SUControls.SUOptionButton
    Public WithEvents OptInSemCentralizacao As SUControls.SUOptionButton
    Public WithEvents OptInCentralizador As SUControls.SUOptionButton
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskInscMunicipal As SUControls.SUMask
    Public WithEvents mskInscSuframa As SUControls.SUMask
    Public WithEvents mskcdVersao As SUControls.SUMask
    Public WithEvents mskcdFinalidade As SUControls.SUMask
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents OptInValidacao As SUControls.SUOptionButton
    Public WithEvents OptInImportArquivo As SUControls.SUOptionButton
    Public WithEvents OptInDigDados As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
