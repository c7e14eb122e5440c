<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuncionarioLinha
    Inherits frmBase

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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.panImpressao = New SUControls.SUPictureBox
        Me.cmdCancela = New SUControls.SUCommandButton
        Me.chkCriticaCartao = New SUControls.SUCheckBox
        Me.chkinOrdemCartao = New SUControls.SUCheckBox
        Me.chkRelSuspenso = New SUControls.SUCheckBox
        Me.panFiltro = New SUControls.SUPictureBox
        Me.PmskMatriculaFinal = New SUControls.SUMask
        Me.PmskMatriculaInicio = New SUControls.SUMask
        Me.mskdtInicio = New SUControls.SUMask
        Me.mskDtFim = New SUControls.SUMask
        Me.PmskPisFinal = New SUControls.SUMask
        Me.PmskPisInicio = New SUControls.SUMask
        Me.PmskDtFinal = New SUControls.SUMask
        Me.PmskDtInicio = New SUControls.SUMask
        Me.PtxtnmFinal = New SUControls.SUMask
        Me.PtxtnmInicio = New SUControls.SUMask
        Me.PmskDemInicio = New SUControls.SUMask
        Me.PmskDemFinal = New SUControls.SUMask
        Me.lblFiltro = New SUControls.SULabel
        Me.cmdOK = New SUControls.SUCommandButton
        Me.txtnrCartao = New SUControls.SUMask
        Me.fratarifa = New SUControls.SUFrame
        Me.TgrTarifa = New SUControls.SUGrid
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.lblSituacao = New SUControls.SULabel
        Me.Label2_003 = New SUControls.SULabel
        Me.lbldsFilial = New SUControls.SULabel
        Me.Label2_000 = New SUControls.SULabel
        Me.LblCdEscalaTrabalho = New SUControls.SULabel
        Me.Label2_002 = New SUControls.SULabel
        Me.Label2_001 = New SUControls.SULabel
        Me.lblCdLotacao = New SUControls.SULabel
        CType(Me.panImpressao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panImpressao.SuspendLayout()
        CType(Me.panFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panFiltro.SuspendLayout()
        CType(Me.PmskMatriculaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskMatriculaInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskPisFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskPisInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskDtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskDtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PtxtnmFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PtxtnmInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskDemInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskDemFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrCartao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fratarifa.SuspendLayout()
        CType(Me.TgrTarifa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panImpressao
        '
        Me.panImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.panImpressao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BorderStyleNone
        Me.panImpressao.Controls.Add(Me.cmdCancela)
        Me.panImpressao.Controls.Add(Me.chkCriticaCartao)
        Me.panImpressao.Controls.Add(Me.chkinOrdemCartao)
        Me.panImpressao.Controls.Add(Me.chkRelSuspenso)
        Me.panImpressao.Controls.Add(Me.panFiltro)
        Me.panImpressao.Controls.Add(Me.cmdOK)
        Me.panImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panImpressao.ForeColor = System.Drawing.SystemColors.Control
        Me.panImpressao.Location = New System.Drawing.Point(265, 31)
        Me.panImpressao.Name = "panImpressao"
        Me.panImpressao.Size = New System.Drawing.Size(237, 213)
        Me.panImpressao.TabIndex = 16
        Me.panImpressao.Visible = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(126, 183)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(79, 22)
        Me.cmdCancela.TabIndex = 22
        Me.cmdCancela.Text = "C&ancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'chkCriticaCartao
        '
        Me.chkCriticaCartao.BackColor = System.Drawing.SystemColors.Control
        Me.chkCriticaCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCriticaCartao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCriticaCartao.Location = New System.Drawing.Point(39, 159)
        Me.chkCriticaCartao.Name = "chkCriticaCartao"
        Me.chkCriticaCartao.Size = New System.Drawing.Size(155, 19)
        Me.chkCriticaCartao.TabIndex = 20
        Me.chkCriticaCartao.Text = "C&rítica Cartão Zerado"
        Me.chkCriticaCartao.UseVisualStyleBackColor = False
        '
        'chkinOrdemCartao
        '
        Me.chkinOrdemCartao.BackColor = System.Drawing.SystemColors.Control
        Me.chkinOrdemCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinOrdemCartao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinOrdemCartao.Location = New System.Drawing.Point(39, 136)
        Me.chkinOrdemCartao.Name = "chkinOrdemCartao"
        Me.chkinOrdemCartao.Size = New System.Drawing.Size(182, 19)
        Me.chkinOrdemCartao.TabIndex = 19
        Me.chkinOrdemCartao.Text = "&Classifica por Número do Cartão"
        Me.chkinOrdemCartao.UseVisualStyleBackColor = False
        '
        'chkRelSuspenso
        '
        Me.chkRelSuspenso.BackColor = System.Drawing.SystemColors.Control
        Me.chkRelSuspenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRelSuspenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRelSuspenso.Location = New System.Drawing.Point(42, 30)
        Me.chkRelSuspenso.Name = "chkRelSuspenso"
        Me.chkRelSuspenso.Size = New System.Drawing.Size(154, 19)
        Me.chkRelSuspenso.TabIndex = 16
        Me.chkRelSuspenso.Text = "E&mitir Relatório Suspenso"
        Me.chkRelSuspenso.UseVisualStyleBackColor = False
        '
        'panFiltro
        '
        Me.panFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.panFiltro.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BorderStyleNone
        Me.panFiltro.Controls.Add(Me.PmskMatriculaFinal)
        Me.panFiltro.Controls.Add(Me.PmskMatriculaInicio)
        Me.panFiltro.Controls.Add(Me.mskdtInicio)
        Me.panFiltro.Controls.Add(Me.mskDtFim)
        Me.panFiltro.Controls.Add(Me.PmskPisFinal)
        Me.panFiltro.Controls.Add(Me.PmskPisInicio)
        Me.panFiltro.Controls.Add(Me.PmskDtFinal)
        Me.panFiltro.Controls.Add(Me.PmskDtInicio)
        Me.panFiltro.Controls.Add(Me.PtxtnmFinal)
        Me.panFiltro.Controls.Add(Me.PtxtnmInicio)
        Me.panFiltro.Controls.Add(Me.PmskDemInicio)
        Me.panFiltro.Controls.Add(Me.PmskDemFinal)
        Me.panFiltro.Controls.Add(Me.lblFiltro)
        Me.panFiltro.Enabled = False
        Me.panFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panFiltro.ForeColor = System.Drawing.SystemColors.Control
        Me.panFiltro.Location = New System.Drawing.Point(8, 52)
        Me.panFiltro.Name = "panFiltro"
        Me.panFiltro.Size = New System.Drawing.Size(225, 73)
        Me.panFiltro.TabIndex = 9
        '
        'PmskMatriculaFinal
        '
        Me.PmskMatriculaFinal.ConsiderNullAsZero = False
        Me.PmskMatriculaFinal.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.PmskMatriculaFinal.Enabled = False
        Me.PmskMatriculaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskMatriculaFinal.HelpContextID = 171058
        Me.PmskMatriculaFinal.KeyPreview = True
        Me.PmskMatriculaFinal.Location = New System.Drawing.Point(108, -67)
        Me.PmskMatriculaFinal.Mask = "#######"
        Me.PmskMatriculaFinal.Name = "PmskMatriculaFinal"
        Me.PmskMatriculaFinal.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.PmskMatriculaFinal.Size = New System.Drawing.Size(65, 20)
        Me.PmskMatriculaFinal.TabIndex = 9
        '
        'PmskMatriculaInicio
        '
        Me.PmskMatriculaInicio.ConsiderNullAsZero = False
        Me.PmskMatriculaInicio.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.PmskMatriculaInicio.Enabled = False
        Me.PmskMatriculaInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskMatriculaInicio.HelpContextID = 171057
        Me.PmskMatriculaInicio.KeyPreview = True
        Me.PmskMatriculaInicio.Location = New System.Drawing.Point(124, -67)
        Me.PmskMatriculaInicio.Mask = "#######"
        Me.PmskMatriculaInicio.Name = "PmskMatriculaInicio"
        Me.PmskMatriculaInicio.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.PmskMatriculaInicio.Size = New System.Drawing.Size(65, 20)
        Me.PmskMatriculaInicio.TabIndex = 10
        '
        'mskdtInicio
        '
        Me.mskdtInicio.Caption = "Início:"
        Me.mskdtInicio.ConsiderNullAsZero = False
        Me.mskdtInicio.DataType = SUControls.SUMaskDataType.sudtDateTime
        Me.mskdtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicio.KeyPreview = True
        Me.mskdtInicio.Location = New System.Drawing.Point(57, 24)
        Me.mskdtInicio.Mask = "MM/YYYY"
        Me.mskdtInicio.Name = "mskdtInicio"
        Me.mskdtInicio.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.mskdtInicio.Size = New System.Drawing.Size(104, 20)
        Me.mskdtInicio.TabIndex = 17
        '
        'mskDtFim
        '
        Me.mskDtFim.Caption = "Fim:"
        Me.mskDtFim.ConsiderNullAsZero = False
        Me.mskDtFim.DataType = SUControls.SUMaskDataType.sudtDateTime
        Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim.KeyPreview = True
        Me.mskDtFim.Location = New System.Drawing.Point(68, 48)
        Me.mskDtFim.Mask = "MM/YYYY"
        Me.mskDtFim.Name = "mskDtFim"
        Me.mskDtFim.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.mskDtFim.Size = New System.Drawing.Size(93, 20)
        Me.mskDtFim.TabIndex = 18
        '
        'PmskPisFinal
        '
        Me.PmskPisFinal.ConsiderNullAsZero = False
        Me.PmskPisFinal.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.PmskPisFinal.Enabled = False
        Me.PmskPisFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskPisFinal.HelpContextID = 171054
        Me.PmskPisFinal.KeyPreview = True
        Me.PmskPisFinal.Location = New System.Drawing.Point(128, -67)
        Me.PmskPisFinal.Mask = "###########"
        Me.PmskPisFinal.Name = "PmskPisFinal"
        Me.PmskPisFinal.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.PmskPisFinal.Size = New System.Drawing.Size(109, 20)
        Me.PmskPisFinal.TabIndex = 11
        '
        'PmskPisInicio
        '
        Me.PmskPisInicio.ConsiderNullAsZero = False
        Me.PmskPisInicio.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.PmskPisInicio.Enabled = False
        Me.PmskPisInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskPisInicio.HelpContextID = 171053
        Me.PmskPisInicio.KeyPreview = True
        Me.PmskPisInicio.Location = New System.Drawing.Point(128, -67)
        Me.PmskPisInicio.Mask = "###########"
        Me.PmskPisInicio.Name = "PmskPisInicio"
        Me.PmskPisInicio.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.PmskPisInicio.Size = New System.Drawing.Size(109, 20)
        Me.PmskPisInicio.TabIndex = 12
        '
        'PmskDtFinal
        '
        Me.PmskDtFinal.ConsiderNullAsZero = False
        Me.PmskDtFinal.DataType = SUControls.SUMaskDataType.sudtDateTime
        Me.PmskDtFinal.Enabled = False
        Me.PmskDtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDtFinal.HelpContextID = 171052
        Me.PmskDtFinal.KeyPreview = True
        Me.PmskDtFinal.Location = New System.Drawing.Point(104, -67)
        Me.PmskDtFinal.Mask = "DD/MM/YYYY"
        Me.PmskDtFinal.Name = "PmskDtFinal"
        Me.PmskDtFinal.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.PmskDtFinal.Size = New System.Drawing.Size(85, 20)
        Me.PmskDtFinal.TabIndex = 13
        '
        'PmskDtInicio
        '
        Me.PmskDtInicio.ConsiderNullAsZero = False
        Me.PmskDtInicio.DataType = SUControls.SUMaskDataType.sudtDateTime
        Me.PmskDtInicio.Enabled = False
        Me.PmskDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDtInicio.HelpContextID = 171051
        Me.PmskDtInicio.KeyPreview = True
        Me.PmskDtInicio.Location = New System.Drawing.Point(104, -67)
        Me.PmskDtInicio.Mask = "DD/MM/YYYY"
        Me.PmskDtInicio.Name = "PmskDtInicio"
        Me.PmskDtInicio.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.PmskDtInicio.Size = New System.Drawing.Size(85, 20)
        Me.PmskDtInicio.TabIndex = 14
        '
        'PtxtnmFinal
        '
        Me.PtxtnmFinal.ConsiderNullAsZero = False
        Me.PtxtnmFinal.Enabled = False
        Me.PtxtnmFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PtxtnmFinal.HelpContextID = 171050
        Me.PtxtnmFinal.KeyPreview = True
        Me.PtxtnmFinal.Location = New System.Drawing.Point(100, -67)
        Me.PtxtnmFinal.MaxLength = 30
        Me.PtxtnmFinal.Name = "PtxtnmFinal"
        Me.PtxtnmFinal.Size = New System.Drawing.Size(225, 20)
        Me.PtxtnmFinal.TabIndex = 15
        '
        'PtxtnmInicio
        '
        Me.PtxtnmInicio.ConsiderNullAsZero = False
        Me.PtxtnmInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PtxtnmInicio.HelpContextID = 171049
        Me.PtxtnmInicio.KeyPreview = True
        Me.PtxtnmInicio.Location = New System.Drawing.Point(28, -67)
        Me.PtxtnmInicio.MaxLength = 30
        Me.PtxtnmInicio.Name = "PtxtnmInicio"
        Me.PtxtnmInicio.Size = New System.Drawing.Size(225, 20)
        Me.PtxtnmInicio.TabIndex = 23
        '
        'PmskDemInicio
        '
        Me.PmskDemInicio.ConsiderNullAsZero = False
        Me.PmskDemInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDemInicio.HelpContextID = 171048
        Me.PmskDemInicio.KeyPreview = True
        Me.PmskDemInicio.Location = New System.Drawing.Point(0, -67)
        Me.PmskDemInicio.Mask = "dd/mm&"
        Me.PmskDemInicio.MaxLength = 32767
        Me.PmskDemInicio.Name = "PmskDemInicio"
        Me.PmskDemInicio.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.PmskDemInicio.Size = New System.Drawing.Size(45, 20)
        Me.PmskDemInicio.TabIndex = 42
        '
        'PmskDemFinal
        '
        Me.PmskDemFinal.ConsiderNullAsZero = False
        Me.PmskDemFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDemFinal.HelpContextID = 171047
        Me.PmskDemFinal.KeyPreview = True
        Me.PmskDemFinal.Location = New System.Drawing.Point(0, -67)
        Me.PmskDemFinal.Mask = "dd/mm&"
        Me.PmskDemFinal.MaxLength = 32767
        Me.PmskDemFinal.Name = "PmskDemFinal"
        Me.PmskDemFinal.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.PmskDemFinal.Size = New System.Drawing.Size(45, 20)
        Me.PmskDemFinal.TabIndex = 41
        '
        'lblFiltro
        '
        Me.lblFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.lblFiltro.BackStyle = VBLibrary.VB6BackStyleConstants.vb6TransparentBackStyle
        Me.lblFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFiltro.Location = New System.Drawing.Point(40, 4)
        Me.lblFiltro.Name = "lblFiltro"
        Me.lblFiltro.Size = New System.Drawing.Size(164, 13)
        Me.lblFiltro.TabIndex = 26
        Me.lblFiltro.Text = "Intervalo da Data de Suspensão"
        Me.lblFiltro.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(39, 184)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(79, 21)
        Me.cmdOK.TabIndex = 21
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'txtnrCartao
        '
        Me.txtnrCartao.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.txtnrCartao.Caption = "Número do Cartão:"
        Me.txtnrCartao.ConsiderNullAsZero = False
        Me.txtnrCartao.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.txtnrCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrCartao.KeyPreview = True
        Me.txtnrCartao.Location = New System.Drawing.Point(60, 148)
        Me.txtnrCartao.Mask = "##############0"
        Me.txtnrCartao.Name = "txtnrCartao"
        Me.txtnrCartao.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.txtnrCartao.Size = New System.Drawing.Size(245, 20)
        Me.txtnrCartao.TabIndex = 3
        '
        'fratarifa
        '
        Me.fratarifa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fratarifa.BackColor = System.Drawing.SystemColors.Control
        Me.fratarifa.Controls.Add(Me.TgrTarifa)
        Me.fratarifa.Controls.Add(Me.panImpressao)
        Me.fratarifa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fratarifa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fratarifa.HelpContextID = 11270
        Me.fratarifa.Location = New System.Drawing.Point(3, 180)
        Me.fratarifa.Name = "fratarifa"
        Me.fratarifa.Size = New System.Drawing.Size(623, 196)
        Me.fratarifa.TabIndex = 4
        Me.fratarifa.TabStop = False
        Me.fratarifa.Text = "Quantidade de Vales"
        '
        'TgrTarifa
        '
        Me.TgrTarifa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TgrTarifa.AutoRedraw = True
        Me.TgrTarifa.Editable = True
        Me.TgrTarifa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrTarifa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrTarifa.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.sugcNumeric
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Empresa"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "##0"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridVListItem1.Data = "S"
        SuGridVListItem1.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 7
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.sugaLeft
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sugaLeft
        SuGridColumn2.Length = 4
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 25
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.sugcNumeric
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Linha"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "##0"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 8
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.sugaLeft
        SuGridColumn4.Header = "Descrição"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sugaLeft
        SuGridColumn4.Length = 4
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 24
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.sugcNumeric
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Residência/Empresa"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "#0"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 17
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.sugcNumeric
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Empresa/Residência"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "#0"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridVListItem2.Data = "N"
        SuGridVListItem2.Text = "N"
        SuGridColumn6.VList.Add(SuGridVListItem2)
        SuGridColumn6.VListDefault = 1
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 17
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.sugcNumeric
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Quantidade Mensal"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "##0"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridVListItem3.Data = "N"
        SuGridVListItem3.Text = "N"
        SuGridColumn7.VList.Add(SuGridVListItem3)
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 17
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.sugcNumeric
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Quantidade Extra"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn8.Length = 0
        SuGridColumn8.Mask = "##0"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridVListItem4.Data = "N"
        SuGridVListItem4.Text = "N"
        SuGridColumn8.VList.Add(SuGridVListItem4)
        SuGridColumn8.VListDefault = 1
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 16
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.sugcDateTime
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Validade"
        SuGridColumn9.Length = 10
        SuGridColumn9.Mask = "DD/MM/YYYY"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridVListItem5.Data = " "
        SuGridVListItem5.Text = "D"
        SuGridVListItem6.Data = " "
        SuGridVListItem6.Text = "O"
        SuGridColumn9.VList.Add(SuGridVListItem5)
        SuGridColumn9.VList.Add(SuGridVListItem6)
        SuGridColumn9.VListDefault = 1
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 14
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.sugcNumeric
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Num.Ocor.Meses"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.sugaCenter
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "##0"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridVListItem7.Data = "N"
        SuGridVListItem7.Text = "N"
        SuGridVListItem8.Data = "O"
        SuGridVListItem8.Text = "O"
        SuGridColumn10.VList.Add(SuGridVListItem7)
        SuGridColumn10.VList.Add(SuGridVListItem8)
        SuGridColumn10.VListDefault = 1
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 14
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.DataType = SUControls.SUGridColumnDataType.sugcDateTime
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Fim do Movimento"
        SuGridColumn11.Length = 10
        SuGridColumn11.Mask = "DD/MM/YYYY"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridVListItem9.Data = "D"
        SuGridVListItem9.Text = "O"
        SuGridVListItem10.Data = "O"
        SuGridVListItem10.Text = "O"
        SuGridColumn11.VList.Add(SuGridVListItem9)
        SuGridColumn11.VList.Add(SuGridVListItem10)
        SuGridColumn11.VListDefault = 1
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 16
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.sugaLeft
        SuGridColumn12.Editable = True
        SuGridColumn12.Header = "Suspenso"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.sugaLeft
        SuGridColumn12.Length = 1
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridVListItem11.Data = "N"
        SuGridVListItem11.Text = "Não"
        SuGridVListItem12.Data = "S"
        SuGridVListItem12.Text = "Sim"
        SuGridColumn12.VList.Add(SuGridVListItem11)
        SuGridColumn12.VList.Add(SuGridVListItem12)
        SuGridColumn12.VListCycle = True
        SuGridColumn12.VListStyle = 81
        SuGridColumn12.VListTranslate = True
        SuGridColumn12.VListType = SUControls.SUGridVListType.sugvltListId
        SuGridColumn12.Width = 8
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.DataType = SUControls.SUGridColumnDataType.sugcDateTime
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Data de Fim Suspenso"
        SuGridColumn13.Length = 10
        SuGridColumn13.Mask = "DD/MM/YYYY"
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridVListItem13.Data = " "
        SuGridVListItem13.Text = "D"
        SuGridColumn13.VList.Add(SuGridVListItem13)
        SuGridColumn13.VListDefault = 1
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 17
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.sugcDateTime
        SuGridColumn14.Header = "Fim Movto"
        SuGridColumn14.Mask = "DD/MM/YYYY"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SuGridColumn14.Visible = False
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.ZeroIsValid = False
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
        Me.TgrTarifa.Layouts.Add(SuGridLayout1)
        Me.TgrTarifa.LineInsertType = SUControls.SUGridLineInsertType.sugliInsertAppend
        Me.TgrTarifa.Location = New System.Drawing.Point(3, 13)
        Me.TgrTarifa.Name = "TgrTarifa"
        Me.TgrTarifa.Size = New System.Drawing.Size(617, 174)
        Me.TgrTarifa.TabIndex = 4
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(289, 60)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.sumbNone
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(113, 39)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(105, 60)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(629, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(371, 60)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 32
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(368, 145)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(251, 27)
        Me.lblSituacao.TabIndex = 43
        '
        'Label2_003
        '
        Me.Label2_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_003.BackStyle = VBLibrary.VB6BackStyleConstants.vb6TransparentBackStyle
        Me.Label2_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_003.Location = New System.Drawing.Point(46, 126)
        Me.Label2_003.Name = "Label2_003"
        Me.Label2_003.Size = New System.Drawing.Size(108, 13)
        Me.Label2_003.TabIndex = 39
        Me.Label2_003.Text = "Filial:"
        Me.Label2_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsFilial
        '
        Me.lbldsFilial.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFilial.Location = New System.Drawing.Point(160, 126)
        Me.lbldsFilial.Name = "lbldsFilial"
        Me.lbldsFilial.Size = New System.Drawing.Size(459, 19)
        Me.lbldsFilial.TabIndex = 38
        '
        'Label2_000
        '
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.vb6TransparentBackStyle
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_000.Location = New System.Drawing.Point(52, 152)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(108, 17)
        Me.Label2_000.TabIndex = 37
        Me.Label2_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblCdEscalaTrabalho
        '
        Me.LblCdEscalaTrabalho.BackColor = System.Drawing.SystemColors.Control
        Me.LblCdEscalaTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCdEscalaTrabalho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCdEscalaTrabalho.Location = New System.Drawing.Point(161, 104)
        Me.LblCdEscalaTrabalho.Name = "LblCdEscalaTrabalho"
        Me.LblCdEscalaTrabalho.Size = New System.Drawing.Size(211, 19)
        Me.LblCdEscalaTrabalho.TabIndex = 8
        '
        'Label2_002
        '
        Me.Label2_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_002.BackStyle = VBLibrary.VB6BackStyleConstants.vb6TransparentBackStyle
        Me.Label2_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_002.Location = New System.Drawing.Point(58, 82)
        Me.Label2_002.Name = "Label2_002"
        Me.Label2_002.Size = New System.Drawing.Size(96, 13)
        Me.Label2_002.TabIndex = 24
        Me.Label2_002.Text = "Lotação:"
        Me.Label2_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2_001
        '
        Me.Label2_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_001.BackStyle = VBLibrary.VB6BackStyleConstants.vb6TransparentBackStyle
        Me.Label2_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_001.Location = New System.Drawing.Point(47, 104)
        Me.Label2_001.Name = "Label2_001"
        Me.Label2_001.Size = New System.Drawing.Size(108, 13)
        Me.Label2_001.TabIndex = 31
        Me.Label2_001.Text = "Escala deTrabalho:"
        Me.Label2_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCdLotacao
        '
        Me.lblCdLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblCdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCdLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCdLotacao.Location = New System.Drawing.Point(161, 83)
        Me.lblCdLotacao.Name = "lblCdLotacao"
        Me.lblCdLotacao.Size = New System.Drawing.Size(403, 19)
        Me.lblCdLotacao.TabIndex = 7
        '
        'frmFuncionarioLinha
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(629, 383)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtnrCartao)
        Me.Controls.Add(Me.fratarifa)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.lblSituacao)
        Me.Controls.Add(Me.Label2_003)
        Me.Controls.Add(Me.lbldsFilial)
        Me.Controls.Add(Me.Label2_000)
        Me.Controls.Add(Me.LblCdEscalaTrabalho)
        Me.Controls.Add(Me.Label2_002)
        Me.Controls.Add(Me.Label2_001)
        Me.Controls.Add(Me.lblCdLotacao)
        Me.HelpContextID = 11270
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(202, 334)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFuncionarioLinha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Usuário do Vale Transporte"
        CType(Me.panImpressao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panImpressao.ResumeLayout(False)
        CType(Me.panFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panFiltro.ResumeLayout(False)
        CType(Me.PmskMatriculaFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskMatriculaInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskPisFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskPisInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskDtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskDtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PtxtnmFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PtxtnmInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskDemInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskDemFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrCartao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fratarifa.ResumeLayout(False)
        CType(Me.TgrTarifa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents panImpressao As SUControls.SUPictureBox
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents chkCriticaCartao As SUControls.SUCheckBox
    Public WithEvents chkinOrdemCartao As SUControls.SUCheckBox
    Public WithEvents chkRelSuspenso As SUControls.SUCheckBox
    Public WithEvents panFiltro As SUControls.SUPictureBox
    Public WithEvents PmskMatriculaFinal As SUControls.SUMask
    Public WithEvents PmskMatriculaInicio As SUControls.SUMask
    Public WithEvents mskdtInicio As SUControls.SUMask
    Public WithEvents mskDtFim As SUControls.SUMask
    Public WithEvents PmskPisFinal As SUControls.SUMask
    Public WithEvents PmskPisInicio As SUControls.SUMask
    Public WithEvents PmskDtFinal As SUControls.SUMask
    Public WithEvents PmskDtInicio As SUControls.SUMask
    Public WithEvents PtxtnmFinal As SUControls.SUMask
    Public WithEvents PtxtnmInicio As SUControls.SUMask
    Public WithEvents PmskDemInicio As SUControls.SUMask
    Public WithEvents PmskDemFinal As SUControls.SUMask
    Public WithEvents lblFiltro As SUControls.SULabel
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents txtnrCartao As SUControls.SUMask
    Public WithEvents fratarifa As SUControls.SUFrame
    Public WithEvents TgrTarifa As SUControls.SUGrid
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents Label2_003 As SUControls.SULabel
    Public WithEvents lbldsFilial As SUControls.SULabel
    Public WithEvents Label2_000 As SUControls.SULabel
    Public WithEvents LblCdEscalaTrabalho As SUControls.SULabel
    Public WithEvents Label2_002 As SUControls.SULabel
    Public WithEvents Label2_001 As SUControls.SULabel
    Public WithEvents lblCdLotacao As SUControls.SULabel


End Class
