<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelReceitaCorLiqLRF
    Inherits SUControls.SUForm
    Implements SULibrary.ISUFormControlado(Of clrRelReceitaCorLiqLRF)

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
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmbidPoder = New SUControls.SUComboBox
        Me.mskdtAno = New SUControls.SUMask
        Me.fraDeducao = New SUControls.SUFrame
        Me.mskcdConta = New SUControls.SUMask
        Me.txtvlMetaDeducao = New SUControls.SUMask
        Me.txtVlDeducao = New SUControls.SUMask
        Me.mskcdCategoriaDeducao = New SUControls.SUMask
        Me.lbldsConta = New SUControls.SULabel
        Me.lblSinalMetaDeducao = New SUControls.SULabel
        Me.Label10 = New SUControls.SULabel
        Me.Label7 = New SUControls.SULabel
        Me.lblSinalDeducao = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.fraReceita = New SUControls.SUFrame
        Me.txtvlMeta = New SUControls.SUMask
        Me.txtVlReceita = New SUControls.SUMask
        Me.mskcdCategoriaReceita = New SUControls.SUMask
        Me.lblSinalMeta = New SUControls.SULabel
        Me.lblSinalReceita = New SUControls.SULabel
        Me.cmbTabela = New SUControls.SUComboBox
        Me.mskcdEntidade = New SUControls.SUMask
        Me.SpndtMes = New VBLibrary.VB6UpDown
        Me.mskdtMes = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblPoder = New SUControls.SULabel
        Me.lblTabela = New SUControls.SULabel
        Me.lbldsMesExtenso = New SUControls.SULabel
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDeducao.SuspendLayout()
        CType(Me.mskcdConta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlMetaDeducao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCategoriaDeducao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraReceita.SuspendLayout()
        CType(Me.txtvlMeta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCategoriaReceita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbidPoder
        '
        Me.cmbidPoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbidPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbidPoder.Location = New System.Drawing.Point(120, 43)
        Me.cmbidPoder.Name = "cmbidPoder"
        Me.cmbidPoder.Size = New System.Drawing.Size(173, 21)
        Me.cmbidPoder.Style = 2
        Me.cmbidPoder.TabIndex = 0
        '
        'mskdtAno
        '
        Me.mskdtAno.Alignment = 1
        Me.mskdtAno.Caption = "Ano:"
        Me.mskdtAno.ConsiderNullAsZero = False
        Me.mskdtAno.DataType = 1
        Me.mskdtAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAno.KeyPreview = True
        Me.mskdtAno.Location = New System.Drawing.Point(88, 95)
        Me.mskdtAno.Mask = "####"
        Me.mskdtAno.Name = "mskdtAno"
        Me.mskdtAno.Scrollbars = 4
        Me.mskdtAno.Size = New System.Drawing.Size(69, 20)
        Me.mskdtAno.TabIndex = 3
        '
        'fraDeducao
        '
        Me.fraDeducao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDeducao.Controls.Add(Me.mskcdConta)
        Me.fraDeducao.Controls.Add(Me.txtvlMetaDeducao)
        Me.fraDeducao.Controls.Add(Me.txtVlDeducao)
        Me.fraDeducao.Controls.Add(Me.mskcdCategoriaDeducao)
        Me.fraDeducao.Controls.Add(Me.lbldsConta)
        Me.fraDeducao.Controls.Add(Me.lblSinalMetaDeducao)
        Me.fraDeducao.Controls.Add(Me.Label10)
        Me.fraDeducao.Controls.Add(Me.Label7)
        Me.fraDeducao.Controls.Add(Me.lblSinalDeducao)
        Me.fraDeducao.Controls.Add(Me.Label2)
        Me.fraDeducao.Controls.Add(Me.Label1)
        Me.fraDeducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDeducao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDeducao.Location = New System.Drawing.Point(8, 251)
        Me.fraDeducao.Name = "fraDeducao"
        Me.fraDeducao.Size = New System.Drawing.Size(577, 117)
        Me.fraDeducao.TabIndex = 10
        Me.fraDeducao.TabStop = False
        Me.fraDeducao.Text = "Deduções"
        '
        'mskcdConta
        '
        Me.mskcdConta.Alignment = 1
        Me.mskcdConta.ConsiderNullAsZero = False
        Me.mskcdConta.DataType = 1
        Me.mskcdConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdConta.HelpButton = True
        Me.mskcdConta.KeyPreview = True
        Me.mskcdConta.Location = New System.Drawing.Point(116, 20)
        Me.mskcdConta.Mask = "##"
        Me.mskcdConta.Name = "mskcdConta"
        Me.mskcdConta.Scrollbars = 4
        Me.mskcdConta.Size = New System.Drawing.Size(40, 20)
        Me.mskcdConta.TabIndex = 10
        '
        'txtvlMetaDeducao
        '
        Me.txtvlMetaDeducao.Alignment = 1
        Me.txtvlMetaDeducao.ConsiderNullAsZero = False
        Me.txtvlMetaDeducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlMetaDeducao.KeyPreview = True
        Me.txtvlMetaDeducao.Location = New System.Drawing.Point(116, 92)
        Me.txtvlMetaDeducao.MaxLength = 32767
        Me.txtvlMetaDeducao.Name = "txtvlMetaDeducao"
        Me.txtvlMetaDeducao.Size = New System.Drawing.Size(145, 20)
        Me.txtvlMetaDeducao.TabIndex = 15
        Me.txtvlMetaDeducao.Tag = "N 13,2"
        '
        'txtVlDeducao
        '
        Me.txtVlDeducao.Alignment = 1
        Me.txtVlDeducao.ConsiderNullAsZero = False
        Me.txtVlDeducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao.KeyPreview = True
        Me.txtVlDeducao.Location = New System.Drawing.Point(116, 68)
        Me.txtVlDeducao.MaxLength = 32767
        Me.txtVlDeducao.Name = "txtVlDeducao"
        Me.txtVlDeducao.Size = New System.Drawing.Size(145, 20)
        Me.txtVlDeducao.TabIndex = 14
        Me.txtVlDeducao.Tag = "N 13,2"
        '
        'mskcdCategoriaDeducao
        '
        Me.mskcdCategoriaDeducao.ConsiderNullAsZero = False
        Me.mskcdCategoriaDeducao.DescriptionLength = 28
        Me.mskcdCategoriaDeducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCategoriaDeducao.HelpButton = True
        Me.mskcdCategoriaDeducao.KeyPreview = True
        Me.mskcdCategoriaDeducao.Location = New System.Drawing.Point(116, 44)
        Me.mskcdCategoriaDeducao.MaxLength = 32767
        Me.mskcdCategoriaDeducao.Name = "mskcdCategoriaDeducao"
        Me.mskcdCategoriaDeducao.Size = New System.Drawing.Size(452, 20)
        Me.mskcdCategoriaDeducao.TabIndex = 12
        '
        'lbldsConta
        '
        Me.lbldsConta.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsConta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsConta.Location = New System.Drawing.Point(160, 20)
        Me.lbldsConta.Name = "lbldsConta"
        Me.lbldsConta.Size = New System.Drawing.Size(305, 13)
        Me.lbldsConta.TabIndex = 7
        '
        'lblSinalMetaDeducao
        '
        Me.lblSinalMetaDeducao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSinalMetaDeducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalMetaDeducao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalMetaDeducao.Location = New System.Drawing.Point(260, 92)
        Me.lblSinalMetaDeducao.Name = "lblSinalMetaDeducao"
        Me.lblSinalMetaDeducao.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalMetaDeducao.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = 0
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(20, 92)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(93, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Valor Meta:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = 0
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(22, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(92, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Valor Arrecadado:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDeducao
        '
        Me.lblSinalDeducao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSinalDeducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDeducao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDeducao.Location = New System.Drawing.Point(260, 68)
        Me.lblSinalDeducao.Name = "lblSinalDeducao"
        Me.lblSinalDeducao.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalDeducao.TabIndex = 23
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = 0
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(7, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 13)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Natureza da Receita:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = 0
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(72, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Conta:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraReceita
        '
        Me.fraReceita.BackColor = System.Drawing.SystemColors.Control
        Me.fraReceita.Controls.Add(Me.txtvlMeta)
        Me.fraReceita.Controls.Add(Me.txtVlReceita)
        Me.fraReceita.Controls.Add(Me.mskcdCategoriaReceita)
        Me.fraReceita.Controls.Add(Me.lblSinalMeta)
        Me.fraReceita.Controls.Add(Me.lblSinalReceita)
        Me.fraReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReceita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReceita.Location = New System.Drawing.Point(8, 147)
        Me.fraReceita.Name = "fraReceita"
        Me.fraReceita.Size = New System.Drawing.Size(577, 97)
        Me.fraReceita.TabIndex = 6
        Me.fraReceita.TabStop = False
        Me.fraReceita.Text = "Receitas Correntes"
        '
        'txtvlMeta
        '
        Me.txtvlMeta.Alignment = 1
        Me.txtvlMeta.Caption = "Valor Meta:"
        Me.txtvlMeta.ConsiderNullAsZero = False
        Me.txtvlMeta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlMeta.KeyPreview = True
        Me.txtvlMeta.Location = New System.Drawing.Point(48, 72)
        Me.txtvlMeta.MaxLength = 32767
        Me.txtvlMeta.Name = "txtvlMeta"
        Me.txtvlMeta.Size = New System.Drawing.Size(209, 20)
        Me.txtvlMeta.TabIndex = 9
        Me.txtvlMeta.Tag = "N 13,2"
        '
        'txtVlReceita
        '
        Me.txtVlReceita.Alignment = 1
        Me.txtVlReceita.Caption = "Valor Arrecadado:"
        Me.txtVlReceita.ConsiderNullAsZero = False
        Me.txtVlReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceita.KeyPreview = True
        Me.txtVlReceita.Location = New System.Drawing.Point(16, 48)
        Me.txtVlReceita.MaxLength = 32767
        Me.txtVlReceita.Name = "txtVlReceita"
        Me.txtVlReceita.Size = New System.Drawing.Size(241, 20)
        Me.txtVlReceita.TabIndex = 8
        Me.txtVlReceita.Tag = "N 13,2"
        '
        'mskcdCategoriaReceita
        '
        Me.mskcdCategoriaReceita.Caption = "Natureza da Receita:"
        Me.mskcdCategoriaReceita.ConsiderNullAsZero = False
        Me.mskcdCategoriaReceita.DescriptionLength = 28
        Me.mskcdCategoriaReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCategoriaReceita.HelpButton = True
        Me.mskcdCategoriaReceita.KeyPreview = True
        Me.mskcdCategoriaReceita.Location = New System.Drawing.Point(0, 24)
        Me.mskcdCategoriaReceita.MaxLength = 32767
        Me.mskcdCategoriaReceita.Name = "mskcdCategoriaReceita"
        Me.mskcdCategoriaReceita.Size = New System.Drawing.Size(567, 20)
        Me.mskcdCategoriaReceita.TabIndex = 6
        '
        'lblSinalMeta
        '
        Me.lblSinalMeta.BackColor = System.Drawing.SystemColors.Control
        Me.lblSinalMeta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalMeta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalMeta.Location = New System.Drawing.Point(256, 72)
        Me.lblSinalMeta.Name = "lblSinalMeta"
        Me.lblSinalMeta.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalMeta.TabIndex = 16
        '
        'lblSinalReceita
        '
        Me.lblSinalReceita.BackColor = System.Drawing.SystemColors.Control
        Me.lblSinalReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalReceita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalReceita.Location = New System.Drawing.Point(256, 48)
        Me.lblSinalReceita.Name = "lblSinalReceita"
        Me.lblSinalReceita.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalReceita.TabIndex = 30
        '
        'cmbTabela
        '
        Me.cmbTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTabela.Location = New System.Drawing.Point(120, 119)
        Me.cmbTabela.Name = "cmbTabela"
        Me.cmbTabela.Size = New System.Drawing.Size(173, 21)
        Me.cmbTabela.Style = 2
        Me.cmbTabela.TabIndex = 5
        '
        'mskcdEntidade
        '
        Me.mskcdEntidade.Alignment = 1
        Me.mskcdEntidade.Caption = "Entidade:"
        Me.mskcdEntidade.ConsiderNullAsZero = False
        Me.mskcdEntidade.DataType = 1
        Me.mskcdEntidade.DescriptionLength = 35
        Me.mskcdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEntidade.HelpButton = True
        Me.mskcdEntidade.KeyPreview = True
        Me.mskcdEntidade.Location = New System.Drawing.Point(64, 71)
        Me.mskcdEntidade.Mask = "##"
        Me.mskcdEntidade.Name = "mskcdEntidade"
        Me.mskcdEntidade.Scrollbars = 4
        Me.mskcdEntidade.Size = New System.Drawing.Size(497, 20)
        Me.mskcdEntidade.TabIndex = 1
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(282, 95)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 19
        Me.SpndtMes.TabStop = False
        '
        'mskdtMes
        '
        Me.mskdtMes.Alignment = 1
        Me.mskdtMes.Caption = "Mês:"
        Me.mskdtMes.ConsiderNullAsZero = False
        Me.mskdtMes.DataType = 1
        Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMes.KeyPreview = True
        Me.mskdtMes.Location = New System.Drawing.Point(228, 95)
        Me.mskdtMes.Mask = "##"
        Me.mskdtMes.Name = "mskdtMes"
        Me.mskdtMes.Scrollbars = 4
        Me.mskdtMes.Size = New System.Drawing.Size(53, 20)
        Me.mskdtMes.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(594, 39)
        Me.sbbButtonBar.TabIndex = 35
        '
        'lblPoder
        '
        Me.lblPoder.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoder.BackStyle = 0
        Me.lblPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPoder.Location = New System.Drawing.Point(80, 47)
        Me.lblPoder.Name = "lblPoder"
        Me.lblPoder.Size = New System.Drawing.Size(38, 13)
        Me.lblPoder.TabIndex = 20
        Me.lblPoder.Text = "Poder:"
        Me.lblPoder.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTabela
        '
        Me.lblTabela.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabela.BackStyle = 0
        Me.lblTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTabela.Location = New System.Drawing.Point(76, 123)
        Me.lblTabela.Name = "lblTabela"
        Me.lblTabela.Size = New System.Drawing.Size(43, 13)
        Me.lblTabela.TabIndex = 24
        Me.lblTabela.Text = "Tabela:"
        Me.lblTabela.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsMesExtenso
        '
        Me.lbldsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsMesExtenso.Location = New System.Drawing.Point(300, 99)
        Me.lbldsMesExtenso.Name = "lbldsMesExtenso"
        Me.lbldsMesExtenso.Size = New System.Drawing.Size(133, 13)
        Me.lbldsMesExtenso.TabIndex = 25
        '
        'frmRelReceitaCorLiqLRF
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(594, 376)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmbidPoder)
        Me.Controls.Add(Me.mskdtAno)
        Me.Controls.Add(Me.fraDeducao)
        Me.Controls.Add(Me.fraReceita)
        Me.Controls.Add(Me.cmbTabela)
        Me.Controls.Add(Me.mskcdEntidade)
        Me.Controls.Add(Me.SpndtMes)
        Me.Controls.Add(Me.mskdtMes)
        Me.Controls.Add(Me.lblPoder)
        Me.Controls.Add(Me.lblTabela)
        Me.Controls.Add(Me.lbldsMesExtenso)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(488, 111)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelReceitaCorLiqLRF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Receita Corrente Líquida"
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDeducao.ResumeLayout(False)
        CType(Me.mskcdConta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlMetaDeducao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCategoriaDeducao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraReceita.ResumeLayout(False)
        CType(Me.txtvlMeta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCategoriaReceita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmbidPoder As SUControls.SUComboBox
	Public WithEvents mskdtAno As SUControls.SUMask
	Public WithEvents fraDeducao As SUControls.SUFrame
    Public WithEvents mskcdConta As SUControls.SUMask
	Public WithEvents txtvlMetaDeducao As SUControls.SUMask
	Public WithEvents txtVlDeducao As SUControls.SUMask
    Public WithEvents mskcdCategoriaDeducao As SUControls.SUMask
	Public WithEvents lbldsConta As SUControls.SULabel
	Public WithEvents lblSinalMetaDeducao As SUControls.SULabel
	Public WithEvents Label10 As SUControls.SULabel
	Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents lblSinalDeducao As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
	Public WithEvents fraReceita As SUControls.SUFrame
	Public WithEvents txtvlMeta As SUControls.SUMask
	Public WithEvents txtVlReceita As SUControls.SUMask
    Public WithEvents mskcdCategoriaReceita As SUControls.SUMask
    Public WithEvents lblSinalMeta As SUControls.SULabel
	Public WithEvents lblSinalReceita As SUControls.SULabel
	Public WithEvents cmbTabela As SUControls.SUComboBox
	Public WithEvents mskcdEntidade As SUControls.SUMask
	Public WithEvents SpndtMes As VBLibrary.VB6UpDown
	Public WithEvents mskdtMes As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents lblPoder As SUControls.SULabel
    Public WithEvents lblTabela As SUControls.SULabel
    Public WithEvents lbldsMesExtenso As SUControls.SULabel
End Class
