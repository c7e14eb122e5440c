<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutencaoValeTransporte
	Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrManutencaoValeTransporte)

	#Region "Controls"
	Public WithEvents cmdMesProximo As SUControls.SUFocusButton
	Public WithEvents cmdMesAntes As SUControls.SUFocusButton
	Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
	Public WithEvents panImpressao As SUControls.SUPictureBox
	Public WithEvents Panel3D2 As SUControls.SUPictureBox
	Public WithEvents chkExtra As SUControls.SUCheckBox
	Public WithEvents chkMensal As SUControls.SUCheckBox
	Public WithEvents chkEmDias As SUControls.SUCheckBox
	Public WithEvents MaskedEdit18 As SUControls.SUMask
	Public WithEvents MaskedEdit17 As SUControls.SUMask
	Public WithEvents Text4 As SUControls.SUMask
	Public WithEvents Text3 As SUControls.SUMask
	Public WithEvents MaskedEdit16 As SUControls.SUMask
	Public WithEvents MaskedEdit15 As SUControls.SUMask
	Public WithEvents MaskedEdit14 As SUControls.SUMask
	Public WithEvents MaskedEdit13 As SUControls.SUMask
	Public WithEvents MaskedEdit8 As SUControls.SUMask
	Public WithEvents MaskedEdit7 As SUControls.SUMask
	Public WithEvents Label7 As SUControls.SULabel
	Public WithEvents Panel3D1 As SUControls.SUPictureBox
	Public WithEvents MaskedEdit10 As SUControls.SUMask
	Public WithEvents MaskedEdit9 As SUControls.SUMask
	Public WithEvents mskDtDescIni As SUControls.SUMask
	Public WithEvents mskDtDescFim As SUControls.SUMask
	Public WithEvents MaskedEdit6 As SUControls.SUMask
	Public WithEvents MaskedEdit5 As SUControls.SUMask
	Public WithEvents MaskedEdit4 As SUControls.SUMask
	Public WithEvents MaskedEdit3 As SUControls.SUMask
	Public WithEvents Text2 As SUControls.SUMask
	Public WithEvents Text1 As SUControls.SUMask
	Public WithEvents MaskedEdit2 As SUControls.SUMask
	Public WithEvents MaskedEdit1 As SUControls.SUMask
	Public WithEvents Label5 As SUControls.SULabel
	Public WithEvents cmdOK As SUControls.SUCommandButton
	Public WithEvents mskSqContrato As SUControls.SUMask
	Public WithEvents mskDtRefDesconto As SUControls.SUMask
	Public WithEvents txtNmFuncionario As SUControls.SUMask
	Public WithEvents txtCdMatricula As SUControls.SUMask
	Public WithEvents trgMovimento As SUControls.SUGrid
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents Label11 As SUControls.SULabel
	Public WithEvents lbldtApuracao As SUControls.SULabel
	Public WithEvents lblDiasPeriodo As SUControls.SULabel
	Public WithEvents lblDias As SUControls.SULabel
	Public WithEvents Label2 As SUControls.SULabel
	Public WithEvents lblnrCartao As SUControls.SULabel
	Public WithEvents lblCdLotacao As SUControls.SULabel
	Public WithEvents Label10 As SUControls.SULabel
	#End Region 'Controls

	'UserForm overrides dispose to clean up the component list.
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

    <System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManutencaoValeTransporte))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdMesProximo = New SUControls.SUFocusButton()
        Me.cmdMesAntes = New SUControls.SUFocusButton()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.panImpressao = New SUControls.SUPictureBox()
        Me.Panel3D2 = New SUControls.SUPictureBox()
        Me.chkExtra = New SUControls.SUCheckBox()
        Me.chkMensal = New SUControls.SUCheckBox()
        Me.chkEmDias = New SUControls.SUCheckBox()
        Me.MaskedEdit18 = New SUControls.SUMask()
        Me.MaskedEdit17 = New SUControls.SUMask()
        Me.Text4 = New SUControls.SUMask()
        Me.Text3 = New SUControls.SUMask()
        Me.MaskedEdit16 = New SUControls.SUMask()
        Me.MaskedEdit15 = New SUControls.SUMask()
        Me.MaskedEdit14 = New SUControls.SUMask()
        Me.MaskedEdit13 = New SUControls.SUMask()
        Me.MaskedEdit8 = New SUControls.SUMask()
        Me.MaskedEdit7 = New SUControls.SUMask()
        Me.Label7 = New SUControls.SULabel()
        Me.Panel3D1 = New SUControls.SUPictureBox()
        Me.MaskedEdit10 = New SUControls.SUMask()
        Me.MaskedEdit9 = New SUControls.SUMask()
        Me.mskDtDescIni = New SUControls.SUMask()
        Me.mskDtDescFim = New SUControls.SUMask()
        Me.MaskedEdit6 = New SUControls.SUMask()
        Me.MaskedEdit5 = New SUControls.SUMask()
        Me.MaskedEdit4 = New SUControls.SUMask()
        Me.MaskedEdit3 = New SUControls.SUMask()
        Me.Text2 = New SUControls.SUMask()
        Me.Text1 = New SUControls.SUMask()
        Me.MaskedEdit2 = New SUControls.SUMask()
        Me.MaskedEdit1 = New SUControls.SUMask()
        Me.Label5 = New SUControls.SULabel()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.mskDtRefDesconto = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label11 = New SUControls.SULabel()
        Me.lbldtApuracao = New SUControls.SULabel()
        Me.lblDiasPeriodo = New SUControls.SULabel()
        Me.lblDias = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.lblnrCartao = New SUControls.SULabel()
        Me.lblCdLotacao = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        CType(Me.panImpressao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panImpressao.SuspendLayout()
        CType(Me.Panel3D2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D2.SuspendLayout()
        CType(Me.MaskedEdit18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Text4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Text3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D1.SuspendLayout()
        CType(Me.MaskedEdit10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDescIni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDescFim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Text2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Text1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskedEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRefDesconto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdMesProximo
        '
        Me.cmdMesProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMesProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMesProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMesProximo.HelpContextID = 20700
        Me.cmdMesProximo.Image = CType(resources.GetObject("cmdMesProximo.Image"), System.Drawing.Image)
        Me.cmdMesProximo.Location = New System.Drawing.Point(307, 133)
        Me.cmdMesProximo.Name = "cmdMesProximo"
        Me.cmdMesProximo.Picture = CType(resources.GetObject("cmdMesProximo.Picture"), System.Drawing.Image)
        Me.cmdMesProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdMesProximo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdMesProximo.TabIndex = 55
        Me.cmdMesProximo.TabStop = False
        Me.cmdMesProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMesProximo.UseVisualStyleBackColor = False
        '
        'cmdMesAntes
        '
        Me.cmdMesAntes.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMesAntes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMesAntes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMesAntes.HelpContextID = 20710
        Me.cmdMesAntes.Image = CType(resources.GetObject("cmdMesAntes.Image"), System.Drawing.Image)
        Me.cmdMesAntes.Location = New System.Drawing.Point(290, 133)
        Me.cmdMesAntes.Name = "cmdMesAntes"
        Me.cmdMesAntes.Picture = CType(resources.GetObject("cmdMesAntes.Picture"), System.Drawing.Image)
        Me.cmdMesAntes.Size = New System.Drawing.Size(17, 19)
        Me.cmdMesAntes.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdMesAntes.TabIndex = 54
        Me.cmdMesAntes.TabStop = False
        Me.cmdMesAntes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMesAntes.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(380, 70)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.CmdBotaoConsultaEspecifica.TabIndex = 8
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'panImpressao
        '
        Me.panImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.panImpressao.BorderStyle = CType(0, VBLibrary.VB6BorderStyleConstants)
        Me.panImpressao.Controls.Add(Me.Panel3D2)
        Me.panImpressao.Controls.Add(Me.Panel3D1)
        Me.panImpressao.Controls.Add(Me.cmdOK)
        Me.panImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panImpressao.ForeColor = System.Drawing.SystemColors.Control
        Me.panImpressao.Location = New System.Drawing.Point(348, 187)
        Me.panImpressao.Name = "panImpressao"
        Me.panImpressao.Size = New System.Drawing.Size(237, 196)
        Me.panImpressao.TabIndex = 18
        Me.panImpressao.Visible = False
        '
        'Panel3D2
        '
        Me.Panel3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D2.BorderStyle = CType(0, VBLibrary.VB6BorderStyleConstants)
        Me.Panel3D2.Controls.Add(Me.chkExtra)
        Me.Panel3D2.Controls.Add(Me.chkMensal)
        Me.Panel3D2.Controls.Add(Me.chkEmDias)
        Me.Panel3D2.Controls.Add(Me.MaskedEdit18)
        Me.Panel3D2.Controls.Add(Me.MaskedEdit17)
        Me.Panel3D2.Controls.Add(Me.Text4)
        Me.Panel3D2.Controls.Add(Me.Text3)
        Me.Panel3D2.Controls.Add(Me.MaskedEdit16)
        Me.Panel3D2.Controls.Add(Me.MaskedEdit15)
        Me.Panel3D2.Controls.Add(Me.MaskedEdit14)
        Me.Panel3D2.Controls.Add(Me.MaskedEdit13)
        Me.Panel3D2.Controls.Add(Me.MaskedEdit8)
        Me.Panel3D2.Controls.Add(Me.MaskedEdit7)
        Me.Panel3D2.Controls.Add(Me.Label7)
        Me.Panel3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D2.ForeColor = System.Drawing.SystemColors.Control
        Me.Panel3D2.Location = New System.Drawing.Point(5, 100)
        Me.Panel3D2.Name = "Panel3D2"
        Me.Panel3D2.Size = New System.Drawing.Size(225, 63)
        Me.Panel3D2.TabIndex = 9
        '
        'chkExtra
        '
        Me.chkExtra.BackColor = System.Drawing.SystemColors.Control
        Me.chkExtra.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExtra.Checked = True
        Me.chkExtra.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExtra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExtra.HelpContextID = 112290
        Me.chkExtra.Location = New System.Drawing.Point(167, 30)
        Me.chkExtra.Name = "chkExtra"
        Me.chkExtra.Size = New System.Drawing.Size(52, 18)
        Me.chkExtra.TabIndex = 17
        Me.chkExtra.Text = "Extra"
        Me.chkExtra.UseVisualStyleBackColor = False
        '
        'chkMensal
        '
        Me.chkMensal.BackColor = System.Drawing.SystemColors.Control
        Me.chkMensal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMensal.Checked = True
        Me.chkMensal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMensal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMensal.HelpContextID = 112290
        Me.chkMensal.Location = New System.Drawing.Point(92, 30)
        Me.chkMensal.Name = "chkMensal"
        Me.chkMensal.Size = New System.Drawing.Size(64, 18)
        Me.chkMensal.TabIndex = 16
        Me.chkMensal.Text = "Mensal"
        Me.chkMensal.UseVisualStyleBackColor = False
        '
        'chkEmDias
        '
        Me.chkEmDias.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmDias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmDias.Checked = True
        Me.chkEmDias.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEmDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmDias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmDias.HelpContextID = 112290
        Me.chkEmDias.Location = New System.Drawing.Point(10, 30)
        Me.chkEmDias.Name = "chkEmDias"
        Me.chkEmDias.Size = New System.Drawing.Size(69, 18)
        Me.chkEmDias.TabIndex = 15
        Me.chkEmDias.Text = "Em Dias"
        Me.chkEmDias.UseVisualStyleBackColor = False
        '
        'MaskedEdit18
        '
        Me.MaskedEdit18.ConsiderNullAsZero = False
        Me.MaskedEdit18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit18.HelpContextID = 171047
        Me.MaskedEdit18.KeyPreview = True
        Me.MaskedEdit18.Location = New System.Drawing.Point(0, -67)
        Me.MaskedEdit18.Mask = "dd/mm&"
        Me.MaskedEdit18.MaxLength = 32767
        Me.MaskedEdit18.Name = "MaskedEdit18"
        Me.MaskedEdit18.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit18.Size = New System.Drawing.Size(45, 20)
        Me.MaskedEdit18.TabIndex = 9
        '
        'MaskedEdit17
        '
        Me.MaskedEdit17.ConsiderNullAsZero = False
        Me.MaskedEdit17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit17.HelpContextID = 171048
        Me.MaskedEdit17.KeyPreview = True
        Me.MaskedEdit17.Location = New System.Drawing.Point(0, -67)
        Me.MaskedEdit17.Mask = "dd/mm&"
        Me.MaskedEdit17.MaxLength = 32767
        Me.MaskedEdit17.Name = "MaskedEdit17"
        Me.MaskedEdit17.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit17.Size = New System.Drawing.Size(45, 20)
        Me.MaskedEdit17.TabIndex = 10
        '
        'Text4
        '
        Me.Text4.ConsiderNullAsZero = False
        Me.Text4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text4.HelpContextID = 171049
        Me.Text4.KeyPreview = True
        Me.Text4.Location = New System.Drawing.Point(28, -67)
        Me.Text4.MaxLength = 30
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(225, 20)
        Me.Text4.TabIndex = 11
        '
        'Text3
        '
        Me.Text3.ConsiderNullAsZero = False
        Me.Text3.Enabled = False
        Me.Text3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text3.HelpContextID = 171050
        Me.Text3.KeyPreview = True
        Me.Text3.Location = New System.Drawing.Point(100, -67)
        Me.Text3.MaxLength = 30
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(225, 20)
        Me.Text3.TabIndex = 12
        '
        'MaskedEdit16
        '
        Me.MaskedEdit16.ConsiderNullAsZero = False
        Me.MaskedEdit16.DataType = CType(2, SUControls.SUMaskDataType)
        Me.MaskedEdit16.Enabled = False
        Me.MaskedEdit16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit16.HelpContextID = 171051
        Me.MaskedEdit16.KeyPreview = True
        Me.MaskedEdit16.Location = New System.Drawing.Point(104, -67)
        Me.MaskedEdit16.Mask = "DD/MM/YYYY"
        Me.MaskedEdit16.Name = "MaskedEdit16"
        Me.MaskedEdit16.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit16.Size = New System.Drawing.Size(85, 20)
        Me.MaskedEdit16.TabIndex = 19
        '
        'MaskedEdit15
        '
        Me.MaskedEdit15.ConsiderNullAsZero = False
        Me.MaskedEdit15.DataType = CType(2, SUControls.SUMaskDataType)
        Me.MaskedEdit15.Enabled = False
        Me.MaskedEdit15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit15.HelpContextID = 171052
        Me.MaskedEdit15.KeyPreview = True
        Me.MaskedEdit15.Location = New System.Drawing.Point(104, -67)
        Me.MaskedEdit15.Mask = "DD/MM/YYYY"
        Me.MaskedEdit15.Name = "MaskedEdit15"
        Me.MaskedEdit15.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit15.Size = New System.Drawing.Size(85, 20)
        Me.MaskedEdit15.TabIndex = 20
        '
        'MaskedEdit14
        '
        Me.MaskedEdit14.ConsiderNullAsZero = False
        Me.MaskedEdit14.DataType = CType(1, SUControls.SUMaskDataType)
        Me.MaskedEdit14.Enabled = False
        Me.MaskedEdit14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit14.HelpContextID = 171053
        Me.MaskedEdit14.KeyPreview = True
        Me.MaskedEdit14.Location = New System.Drawing.Point(128, -67)
        Me.MaskedEdit14.Mask = "###########"
        Me.MaskedEdit14.Name = "MaskedEdit14"
        Me.MaskedEdit14.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit14.Size = New System.Drawing.Size(109, 20)
        Me.MaskedEdit14.TabIndex = 21
        '
        'MaskedEdit13
        '
        Me.MaskedEdit13.ConsiderNullAsZero = False
        Me.MaskedEdit13.DataType = CType(1, SUControls.SUMaskDataType)
        Me.MaskedEdit13.Enabled = False
        Me.MaskedEdit13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit13.HelpContextID = 171054
        Me.MaskedEdit13.KeyPreview = True
        Me.MaskedEdit13.Location = New System.Drawing.Point(128, -67)
        Me.MaskedEdit13.Mask = "###########"
        Me.MaskedEdit13.Name = "MaskedEdit13"
        Me.MaskedEdit13.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit13.Size = New System.Drawing.Size(109, 20)
        Me.MaskedEdit13.TabIndex = 23
        '
        'MaskedEdit8
        '
        Me.MaskedEdit8.ConsiderNullAsZero = False
        Me.MaskedEdit8.DataType = CType(1, SUControls.SUMaskDataType)
        Me.MaskedEdit8.Enabled = False
        Me.MaskedEdit8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit8.HelpContextID = 171057
        Me.MaskedEdit8.KeyPreview = True
        Me.MaskedEdit8.Location = New System.Drawing.Point(124, -67)
        Me.MaskedEdit8.Mask = "#######"
        Me.MaskedEdit8.Name = "MaskedEdit8"
        Me.MaskedEdit8.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit8.Size = New System.Drawing.Size(65, 20)
        Me.MaskedEdit8.TabIndex = 28
        '
        'MaskedEdit7
        '
        Me.MaskedEdit7.ConsiderNullAsZero = False
        Me.MaskedEdit7.DataType = CType(1, SUControls.SUMaskDataType)
        Me.MaskedEdit7.Enabled = False
        Me.MaskedEdit7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit7.HelpContextID = 171058
        Me.MaskedEdit7.KeyPreview = True
        Me.MaskedEdit7.Location = New System.Drawing.Point(108, -67)
        Me.MaskedEdit7.Mask = "#######"
        Me.MaskedEdit7.Name = "MaskedEdit7"
        Me.MaskedEdit7.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit7.Size = New System.Drawing.Size(65, 20)
        Me.MaskedEdit7.TabIndex = 33
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(5, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(214, 13)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Só Quantidades"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel3D1
        '
        Me.Panel3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.BorderStyle = CType(0, VBLibrary.VB6BorderStyleConstants)
        Me.Panel3D1.Controls.Add(Me.MaskedEdit10)
        Me.Panel3D1.Controls.Add(Me.MaskedEdit9)
        Me.Panel3D1.Controls.Add(Me.mskDtDescIni)
        Me.Panel3D1.Controls.Add(Me.mskDtDescFim)
        Me.Panel3D1.Controls.Add(Me.MaskedEdit6)
        Me.Panel3D1.Controls.Add(Me.MaskedEdit5)
        Me.Panel3D1.Controls.Add(Me.MaskedEdit4)
        Me.Panel3D1.Controls.Add(Me.MaskedEdit3)
        Me.Panel3D1.Controls.Add(Me.Text2)
        Me.Panel3D1.Controls.Add(Me.Text1)
        Me.Panel3D1.Controls.Add(Me.MaskedEdit2)
        Me.Panel3D1.Controls.Add(Me.MaskedEdit1)
        Me.Panel3D1.Controls.Add(Me.Label5)
        Me.Panel3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1.ForeColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.Location = New System.Drawing.Point(5, 20)
        Me.Panel3D1.Name = "Panel3D1"
        Me.Panel3D1.Size = New System.Drawing.Size(225, 73)
        Me.Panel3D1.TabIndex = 13
        '
        'MaskedEdit10
        '
        Me.MaskedEdit10.ConsiderNullAsZero = False
        Me.MaskedEdit10.DataType = CType(1, SUControls.SUMaskDataType)
        Me.MaskedEdit10.Enabled = False
        Me.MaskedEdit10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit10.HelpContextID = 171058
        Me.MaskedEdit10.KeyPreview = True
        Me.MaskedEdit10.Location = New System.Drawing.Point(108, -67)
        Me.MaskedEdit10.Mask = "#######"
        Me.MaskedEdit10.Name = "MaskedEdit10"
        Me.MaskedEdit10.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit10.Size = New System.Drawing.Size(65, 20)
        Me.MaskedEdit10.TabIndex = 39
        '
        'MaskedEdit9
        '
        Me.MaskedEdit9.ConsiderNullAsZero = False
        Me.MaskedEdit9.DataType = CType(1, SUControls.SUMaskDataType)
        Me.MaskedEdit9.Enabled = False
        Me.MaskedEdit9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit9.HelpContextID = 171057
        Me.MaskedEdit9.KeyPreview = True
        Me.MaskedEdit9.Location = New System.Drawing.Point(124, -67)
        Me.MaskedEdit9.Mask = "#######"
        Me.MaskedEdit9.Name = "MaskedEdit9"
        Me.MaskedEdit9.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit9.Size = New System.Drawing.Size(65, 20)
        Me.MaskedEdit9.TabIndex = 40
        '
        'mskDtDescIni
        '
        Me.mskDtDescIni.Caption = "Inicio:"
        Me.mskDtDescIni.ConsiderNullAsZero = False
        Me.mskDtDescIni.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtDescIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDescIni.HelpContextID = 171056
        Me.mskDtDescIni.KeyPreview = True
        Me.mskDtDescIni.Location = New System.Drawing.Point(61, 24)
        Me.mskDtDescIni.Mask = "MM/YYYY"
        Me.mskDtDescIni.Name = "mskDtDescIni"
        Me.mskDtDescIni.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtDescIni.Size = New System.Drawing.Size(100, 20)
        Me.mskDtDescIni.TabIndex = 13
        '
        'mskDtDescFim
        '
        Me.mskDtDescFim.Caption = "Fim:"
        Me.mskDtDescFim.ConsiderNullAsZero = False
        Me.mskDtDescFim.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtDescFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDescFim.HelpContextID = 171055
        Me.mskDtDescFim.KeyPreview = True
        Me.mskDtDescFim.Location = New System.Drawing.Point(69, 50)
        Me.mskDtDescFim.Mask = "MM/YYYY"
        Me.mskDtDescFim.Name = "mskDtDescFim"
        Me.mskDtDescFim.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtDescFim.Size = New System.Drawing.Size(93, 20)
        Me.mskDtDescFim.TabIndex = 14
        '
        'MaskedEdit6
        '
        Me.MaskedEdit6.ConsiderNullAsZero = False
        Me.MaskedEdit6.DataType = CType(1, SUControls.SUMaskDataType)
        Me.MaskedEdit6.Enabled = False
        Me.MaskedEdit6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit6.HelpContextID = 171054
        Me.MaskedEdit6.KeyPreview = True
        Me.MaskedEdit6.Location = New System.Drawing.Point(128, -67)
        Me.MaskedEdit6.Mask = "###########"
        Me.MaskedEdit6.Name = "MaskedEdit6"
        Me.MaskedEdit6.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit6.Size = New System.Drawing.Size(109, 20)
        Me.MaskedEdit6.TabIndex = 52
        '
        'MaskedEdit5
        '
        Me.MaskedEdit5.ConsiderNullAsZero = False
        Me.MaskedEdit5.DataType = CType(1, SUControls.SUMaskDataType)
        Me.MaskedEdit5.Enabled = False
        Me.MaskedEdit5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit5.HelpContextID = 171053
        Me.MaskedEdit5.KeyPreview = True
        Me.MaskedEdit5.Location = New System.Drawing.Point(128, -67)
        Me.MaskedEdit5.Mask = "###########"
        Me.MaskedEdit5.Name = "MaskedEdit5"
        Me.MaskedEdit5.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit5.Size = New System.Drawing.Size(109, 20)
        Me.MaskedEdit5.TabIndex = 51
        '
        'MaskedEdit4
        '
        Me.MaskedEdit4.ConsiderNullAsZero = False
        Me.MaskedEdit4.DataType = CType(2, SUControls.SUMaskDataType)
        Me.MaskedEdit4.Enabled = False
        Me.MaskedEdit4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit4.HelpContextID = 171052
        Me.MaskedEdit4.KeyPreview = True
        Me.MaskedEdit4.Location = New System.Drawing.Point(104, -67)
        Me.MaskedEdit4.Mask = "DD/MM/YYYY"
        Me.MaskedEdit4.Name = "MaskedEdit4"
        Me.MaskedEdit4.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit4.Size = New System.Drawing.Size(85, 20)
        Me.MaskedEdit4.TabIndex = 50
        '
        'MaskedEdit3
        '
        Me.MaskedEdit3.ConsiderNullAsZero = False
        Me.MaskedEdit3.DataType = CType(2, SUControls.SUMaskDataType)
        Me.MaskedEdit3.Enabled = False
        Me.MaskedEdit3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit3.HelpContextID = 171051
        Me.MaskedEdit3.KeyPreview = True
        Me.MaskedEdit3.Location = New System.Drawing.Point(104, -67)
        Me.MaskedEdit3.Mask = "DD/MM/YYYY"
        Me.MaskedEdit3.Name = "MaskedEdit3"
        Me.MaskedEdit3.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit3.Size = New System.Drawing.Size(85, 20)
        Me.MaskedEdit3.TabIndex = 49
        '
        'Text2
        '
        Me.Text2.ConsiderNullAsZero = False
        Me.Text2.Enabled = False
        Me.Text2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text2.HelpContextID = 171050
        Me.Text2.KeyPreview = True
        Me.Text2.Location = New System.Drawing.Point(100, -67)
        Me.Text2.MaxLength = 30
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(225, 20)
        Me.Text2.TabIndex = 48
        '
        'Text1
        '
        Me.Text1.ConsiderNullAsZero = False
        Me.Text1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.HelpContextID = 171049
        Me.Text1.KeyPreview = True
        Me.Text1.Location = New System.Drawing.Point(28, -67)
        Me.Text1.MaxLength = 30
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(225, 20)
        Me.Text1.TabIndex = 47
        '
        'MaskedEdit2
        '
        Me.MaskedEdit2.ConsiderNullAsZero = False
        Me.MaskedEdit2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit2.HelpContextID = 171048
        Me.MaskedEdit2.KeyPreview = True
        Me.MaskedEdit2.Location = New System.Drawing.Point(0, -67)
        Me.MaskedEdit2.Mask = "dd/mm&"
        Me.MaskedEdit2.MaxLength = 32767
        Me.MaskedEdit2.Name = "MaskedEdit2"
        Me.MaskedEdit2.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit2.Size = New System.Drawing.Size(45, 20)
        Me.MaskedEdit2.TabIndex = 46
        '
        'MaskedEdit1
        '
        Me.MaskedEdit1.ConsiderNullAsZero = False
        Me.MaskedEdit1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedEdit1.HelpContextID = 171047
        Me.MaskedEdit1.KeyPreview = True
        Me.MaskedEdit1.Location = New System.Drawing.Point(0, -67)
        Me.MaskedEdit1.Mask = "dd/mm&"
        Me.MaskedEdit1.MaxLength = 32767
        Me.MaskedEdit1.Name = "MaskedEdit1"
        Me.MaskedEdit1.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MaskedEdit1.Size = New System.Drawing.Size(45, 20)
        Me.MaskedEdit1.TabIndex = 45
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(5, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(214, 13)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "Intervalo Data Desconto"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.HelpContextID = 171045
        Me.cmdOK.Location = New System.Drawing.Point(90, 170)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(79, 21)
        Me.cmdOK.TabIndex = 18
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 20060
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(296, 70)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'mskDtRefDesconto
        '
        Me.mskDtRefDesconto.Caption = "Data de Referência do Desconto:"
        Me.mskDtRefDesconto.ConsiderNullAsZero = False
        Me.mskDtRefDesconto.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtRefDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRefDesconto.HelpButton = True
        Me.mskDtRefDesconto.HelpContextID = 11285
        Me.mskDtRefDesconto.KeyPreview = True
        Me.mskDtRefDesconto.Location = New System.Drawing.Point(38, 133)
        Me.mskDtRefDesconto.Mask = "MM/YYYY"
        Me.mskDtRefDesconto.Name = "mskDtRefDesconto"
        Me.mskDtRefDesconto.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtRefDesconto.Size = New System.Drawing.Size(251, 20)
        Me.mskDtRefDesconto.TabIndex = 3
        Me.mskDtRefDesconto.Version = CType(1, SUControls.SUMaskButton)
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 10870
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(118, 42)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 30010
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(110, 70)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'trgMovimento
        '
        Me.trgMovimento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.ExtendLastColumn = False
        Me.trgMovimento.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.HelpContextID = 11290
        Me.trgMovimento.KeyPreview = True
        SuGridColumn1.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn1.Header = "Empresa"
        SuGridColumn1.Length = 15
        SuGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn1.VListStyle = CType(0, Short)
        SuGridColumn1.Width = 19
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn2.Header = "Linha"
        SuGridColumn2.Length = 60
        SuGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn2.VListStyle = CType(0, Short)
        SuGridColumn2.Width = 20
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn3.Header = "Período"
        SuGridColumn3.Length = 40
        SuGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem1.Data = " "
        SuGridVListItem1.Text = "A"
        SuGridColumn3.VList.Add(SuGridVListItem1)
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListStyle = CType(0, Short)
        SuGridColumn3.Width = 19
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Header = "Sentido"
        SuGridColumn4.Length = 7
        SuGridColumn4.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn4.VListStyle = CType(0, Short)
        SuGridColumn4.Width = 8
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn5.Header = "Qt.Diária"
        SuGridColumn5.Length = 0
        SuGridColumn5.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn5.VListStyle = CType(0, Short)
        SuGridColumn5.Width = 8
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn6.Header = "Dias Calculados"
        SuGridColumn6.Length = 2
        SuGridColumn6.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn6.VListStyle = CType(0, Short)
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn7.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Informado"
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "#0"
        SuGridColumn7.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem2.Data = "  "
        SuGridVListItem2.Text = "N"
        SuGridColumn7.VList.Add(SuGridVListItem2)
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = CType(0, Short)
        SuGridColumn7.Width = 11
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn8.Header = "Qt.Mensal"
        SuGridColumn8.Length = 3
        SuGridColumn8.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn8.VListStyle = CType(0, Short)
        SuGridColumn8.Width = 10
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn9.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Informado"
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "##0"
        SuGridColumn9.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem3.Data = " "
        SuGridVListItem3.Text = "N"
        SuGridColumn9.VList.Add(SuGridVListItem3)
        SuGridColumn9.VListDefault = 1
        SuGridColumn9.VListStyle = CType(0, Short)
        SuGridColumn9.Width = 11
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn10.Header = "Qt.Extra"
        SuGridColumn10.Length = 0
        SuGridColumn10.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn10.VListStyle = CType(0, Short)
        SuGridColumn10.Width = 9
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn11.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Informado"
        SuGridColumn11.Length = 0
        SuGridColumn11.Mask = "##0"
        SuGridColumn11.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem4.Data = " "
        SuGridVListItem4.Text = "N"
        SuGridColumn11.VList.Add(SuGridVListItem4)
        SuGridColumn11.VListDefault = 1
        SuGridColumn11.VListStyle = CType(0, Short)
        SuGridColumn11.Width = 11
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn12.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn12.Header = "Qt..Devolvida"
        SuGridColumn12.Length = 0
        SuGridColumn12.Mask = "####"
        SuGridColumn12.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn12.VListStyle = CType(0, Short)
        SuGridColumn12.Width = 11
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn13.Header = "Valor"
        SuGridColumn13.Length = 0
        SuGridColumn13.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn13.VListStyle = CType(0, Short)
        SuGridColumn13.Width = 8
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn14.Header = "Vl.Tarifa"
        SuGridColumn14.Length = 0
        SuGridColumn14.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn14.VListStyle = CType(0, Short)
        SuGridColumn14.Width = 9
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn15.Header = "Total Dias Descontados"
        SuGridColumn15.Length = 0
        SuGridColumn15.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn15.VListStyle = CType(0, Short)
        SuGridColumn15.Width = 22
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn16.Header = "Dias Férias Desc."
        SuGridColumn16.Length = 0
        SuGridColumn16.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn16.VListStyle = CType(0, Short)
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn17.Header = "Dias Feriado Desc."
        SuGridColumn17.Length = 0
        SuGridColumn17.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn17.VListStyle = CType(0, Short)
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn18.Header = "Dias Afast. Desc."
        SuGridColumn18.Length = 0
        SuGridColumn18.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn18.VListStyle = CType(0, Short)
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn19.Header = "Dias Falta Desc."
        SuGridColumn19.Length = 0
        SuGridColumn19.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn19.VListStyle = CType(0, Short)
        SuGridColumn19.Width = 13
        SuGridColumn19.ZeroIsValid = False
        SuGridColumn20.Editable = True
        SuGridColumn20.Header = "Suspenso"
        SuGridColumn20.Length = 1
        SuGridColumn20.Required = True
        SuGridColumn20.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem5.Data = "S"
        SuGridVListItem5.Text = "Sim"
        SuGridVListItem6.Data = "N"
        SuGridVListItem6.Text = "Não"
        SuGridColumn20.VList.Add(SuGridVListItem5)
        SuGridColumn20.VList.Add(SuGridVListItem6)
        SuGridColumn20.VListCycle = True
        SuGridColumn20.VListStyle = CType(81, Short)
        SuGridColumn20.VListTranslate = True
        SuGridColumn20.VListType = CType(1, SUControls.SUGridVListType)
        SuGridColumn20.Width = 10
        SuGridColumn20.ZeroIsValid = False
        SuGridColumn21.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn21.Editable = True
        SuGridColumn21.Header = "Dt Fim Suspensão"
        SuGridColumn21.LeaveIfEmpty = True
        SuGridColumn21.LeaveIfZero = True
        SuGridColumn21.Length = 10
        SuGridColumn21.Mask = "DD/MM/YYYY"
        SuGridColumn21.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem7.Data = " "
        SuGridVListItem7.Text = "N"
        SuGridColumn21.VList.Add(SuGridVListItem7)
        SuGridColumn21.VListDefault = 1
        SuGridColumn21.VListStyle = CType(0, Short)
        SuGridColumn21.Width = 17
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn22.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn22.Editable = True
        SuGridColumn22.Header = "Número Inicial"
        SuGridColumn22.Length = 0
        SuGridColumn22.Mask = "#####0"
        SuGridColumn22.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn22.VListStyle = CType(0, Short)
        SuGridColumn22.ZeroIsValid = False
        SuGridColumn23.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn23.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn23.Editable = True
        SuGridColumn23.Header = "Número Final"
        SuGridColumn23.Length = 0
        SuGridColumn23.Mask = "#####0"
        SuGridColumn23.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn23.VListStyle = CType(0, Short)
        SuGridColumn23.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn10)
        SuGridLayout1.Columns.Add(SuGridColumn11)
        SuGridLayout1.Columns.Add(SuGridColumn12)
        SuGridLayout1.Columns.Add(SuGridColumn13)
        SuGridLayout1.Columns.Add(SuGridColumn14)
        SuGridLayout1.Columns.Add(SuGridColumn15)
        SuGridLayout1.Columns.Add(SuGridColumn16)
        SuGridLayout1.Columns.Add(SuGridColumn17)
        SuGridLayout1.Columns.Add(SuGridColumn18)
        SuGridLayout1.Columns.Add(SuGridColumn19)
        SuGridLayout1.Columns.Add(SuGridColumn20)
        SuGridLayout1.Columns.Add(SuGridColumn21)
        SuGridLayout1.Columns.Add(SuGridColumn22)
        SuGridLayout1.Columns.Add(SuGridColumn23)
        Me.trgMovimento.Layouts.Add(SuGridLayout1)
        Me.trgMovimento.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgMovimento.Location = New System.Drawing.Point(3, 162)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.RemoveEmptyRowOnExit = True
        Me.trgMovimento.Size = New System.Drawing.Size(645, 185)
        Me.trgMovimento.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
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
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "S"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Seleciona"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(651, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(330, 137)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 13)
        Me.Label11.TabIndex = 41
        Me.Label11.Text = "Data de Apuração:"
        '
        'lbldtApuracao
        '
        Me.lbldtApuracao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtApuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtApuracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtApuracao.Location = New System.Drawing.Point(424, 137)
        Me.lbldtApuracao.Name = "lbldtApuracao"
        Me.lbldtApuracao.Size = New System.Drawing.Size(97, 19)
        Me.lbldtApuracao.TabIndex = 43
        '
        'lblDiasPeriodo
        '
        Me.lblDiasPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasPeriodo.Location = New System.Drawing.Point(611, 137)
        Me.lblDiasPeriodo.Name = "lblDiasPeriodo"
        Me.lblDiasPeriodo.Size = New System.Drawing.Size(37, 19)
        Me.lblDiasPeriodo.TabIndex = 38
        '
        'lblDias
        '
        Me.lblDias.AutoSize = True
        Me.lblDias.BackColor = System.Drawing.SystemColors.Control
        Me.lblDias.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDias.Location = New System.Drawing.Point(528, 137)
        Me.lblDias.Name = "lblDias"
        Me.lblDias.Size = New System.Drawing.Size(87, 13)
        Me.lblDias.TabIndex = 37
        Me.lblDias.Text = "Dias do Período:"
        Me.lblDias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(456, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Número do Cartão:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnrCartao
        '
        Me.lblnrCartao.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrCartao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrCartao.Location = New System.Drawing.Point(550, 103)
        Me.lblnrCartao.Name = "lblnrCartao"
        Me.lblnrCartao.Size = New System.Drawing.Size(97, 17)
        Me.lblnrCartao.TabIndex = 35
        '
        'lblCdLotacao
        '
        Me.lblCdLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblCdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCdLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCdLotacao.Location = New System.Drawing.Point(166, 99)
        Me.lblCdLotacao.Name = "lblCdLotacao"
        Me.lblCdLotacao.Size = New System.Drawing.Size(280, 29)
        Me.lblCdLotacao.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(70, 98)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Lotação:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmManutencaoValeTransporte
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(651, 361)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdMesProximo)
        Me.Controls.Add(Me.cmdMesAntes)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.panImpressao)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.mskDtRefDesconto)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lbldtApuracao)
        Me.Controls.Add(Me.lblDiasPeriodo)
        Me.Controls.Add(Me.lblDias)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblnrCartao)
        Me.Controls.Add(Me.lblCdLotacao)
        Me.Controls.Add(Me.Label10)
        Me.HelpContextID = 11290
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(137, 245)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmManutencaoValeTransporte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Específico"
        CType(Me.panImpressao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panImpressao.ResumeLayout(False)
        CType(Me.Panel3D2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D2.ResumeLayout(False)
        CType(Me.MaskedEdit18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Text4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Text3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D1.ResumeLayout(False)
        CType(Me.MaskedEdit10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDescIni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDescFim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Text2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Text1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskedEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRefDesconto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
