<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecaoImpressao
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents chkRelSuspenso As SUControls.SUCheckBox
    Public WithEvents chkinOrdemCartao As SUControls.SUCheckBox
    Public WithEvents chkCriticaCartao As SUControls.SUCheckBox
    Public WithEvents cmdCancela As SUControls.SUCommandButton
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
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelecaoImpressao))
        Me.cmdOK = New SUControls.SUCommandButton
        Me.chkRelSuspenso = New SUControls.SUCheckBox
        Me.chkinOrdemCartao = New SUControls.SUCheckBox
        Me.chkCriticaCartao = New SUControls.SUCheckBox
        Me.cmdCancela = New SUControls.SUCommandButton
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
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(61, 172)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(79, 21)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "&OK"
        '
        'chkRelSuspenso
        '
        Me.chkRelSuspenso.BackColor = System.Drawing.SystemColors.Control
        Me.chkRelSuspenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRelSuspenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRelSuspenso.Location = New System.Drawing.Point(61, 12)
        Me.chkRelSuspenso.Name = "chkRelSuspenso"
        Me.chkRelSuspenso.Size = New System.Drawing.Size(154, 19)
        Me.chkRelSuspenso.TabIndex = 0
        Me.chkRelSuspenso.Text = "E&mitir Relatório Suspenso"
        '
        'chkinOrdemCartao
        '
        Me.chkinOrdemCartao.BackColor = System.Drawing.SystemColors.Control
        Me.chkinOrdemCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinOrdemCartao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinOrdemCartao.Location = New System.Drawing.Point(61, 124)
        Me.chkinOrdemCartao.Name = "chkinOrdemCartao"
        Me.chkinOrdemCartao.Size = New System.Drawing.Size(182, 19)
        Me.chkinOrdemCartao.TabIndex = 3
        Me.chkinOrdemCartao.Text = "&Classifica por Número do Cartão"
        '
        'chkCriticaCartao
        '
        Me.chkCriticaCartao.BackColor = System.Drawing.SystemColors.Control
        Me.chkCriticaCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCriticaCartao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCriticaCartao.Location = New System.Drawing.Point(61, 147)
        Me.chkCriticaCartao.Name = "chkCriticaCartao"
        Me.chkCriticaCartao.Size = New System.Drawing.Size(155, 19)
        Me.chkCriticaCartao.TabIndex = 4
        Me.chkCriticaCartao.Text = "C&rítica Cartão Zerado"
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(148, 171)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(79, 22)
        Me.cmdCancela.TabIndex = 7
        Me.cmdCancela.Text = "C&ancela"
        '
        'panFiltro
        '
        Me.panFiltro.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.panFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.panFiltro.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panFiltro.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.panFiltro.Enabled = False
        Me.panFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panFiltro.Location = New System.Drawing.Point(30, 40)
        Me.panFiltro.Name = "panFiltro"
        Me.panFiltro.Size = New System.Drawing.Size(225, 73)
        Me.panFiltro.TabIndex = 1
        '
        'PmskMatriculaFinal
        '
        Me.PmskMatriculaFinal.ConsiderNullAsZero = False
        Me.PmskMatriculaFinal.DataType = SUControls.SUMaskDataType.suDataTypeInteger
        Me.PmskMatriculaFinal.Enabled = False
        Me.PmskMatriculaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskMatriculaFinal.HelpContextID = 171058
        Me.PmskMatriculaFinal.Location = New System.Drawing.Point(108, -67)
        Me.PmskMatriculaFinal.Mask = "#######"
        Me.PmskMatriculaFinal.MaxLength = 7
        Me.PmskMatriculaFinal.Name = "PmskMatriculaFinal"
        Me.PmskMatriculaFinal.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.PmskMatriculaFinal.Size = New System.Drawing.Size(65, 19)
        Me.PmskMatriculaFinal.TabIndex = 8
        Me.PmskMatriculaFinal.Text = ""
        '
        'PmskMatriculaInicio
        '
        Me.PmskMatriculaInicio.ConsiderNullAsZero = False
        Me.PmskMatriculaInicio.DataType = SUControls.SUMaskDataType.suDataTypeInteger
        Me.PmskMatriculaInicio.Enabled = False
        Me.PmskMatriculaInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskMatriculaInicio.HelpContextID = 171057
        Me.PmskMatriculaInicio.Location = New System.Drawing.Point(124, -67)
        Me.PmskMatriculaInicio.Mask = "#######"
        Me.PmskMatriculaInicio.MaxLength = 7
        Me.PmskMatriculaInicio.Name = "PmskMatriculaInicio"
        Me.PmskMatriculaInicio.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.PmskMatriculaInicio.Size = New System.Drawing.Size(65, 19)
        Me.PmskMatriculaInicio.TabIndex = 9
        Me.PmskMatriculaInicio.Text = ""
        '
        'mskdtInicio
        '
        Me.mskdtInicio.Caption = "Início:"
        Me.mskdtInicio.ConsiderNullAsZero = False
        Me.mskdtInicio.DataType = SUControls.SUMaskDataType.suDataTypeDate
        Me.mskdtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicio.Location = New System.Drawing.Point(57, 24)
        Me.mskdtInicio.Mask = "MM/YYYY"
        Me.mskdtInicio.MaxLength = 7
        Me.mskdtInicio.Name = "mskdtInicio"
        Me.mskdtInicio.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.mskdtInicio.Size = New System.Drawing.Size(104, 19)
        Me.mskdtInicio.TabIndex = 1
        Me.mskdtInicio.Text = ""
        '
        'mskDtFim
        '
        Me.mskDtFim.Caption = "Fim:"
        Me.mskDtFim.ConsiderNullAsZero = False
        Me.mskDtFim.DataType = SUControls.SUMaskDataType.suDataTypeDate
        Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim.Location = New System.Drawing.Point(68, 48)
        Me.mskDtFim.Mask = "MM/YYYY"
        Me.mskDtFim.MaxLength = 7
        Me.mskDtFim.Name = "mskDtFim"
        Me.mskDtFim.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.mskDtFim.Size = New System.Drawing.Size(93, 19)
        Me.mskDtFim.TabIndex = 2
        Me.mskDtFim.Text = ""
        '
        'PmskPisFinal
        '
        Me.PmskPisFinal.ConsiderNullAsZero = False
        Me.PmskPisFinal.DataType = SUControls.SUMaskDataType.suDataTypeInteger
        Me.PmskPisFinal.Enabled = False
        Me.PmskPisFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskPisFinal.HelpContextID = 171054
        Me.PmskPisFinal.Location = New System.Drawing.Point(128, -67)
        Me.PmskPisFinal.Mask = "###########"
        Me.PmskPisFinal.MaxLength = 11
        Me.PmskPisFinal.Name = "PmskPisFinal"
        Me.PmskPisFinal.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.PmskPisFinal.Size = New System.Drawing.Size(109, 19)
        Me.PmskPisFinal.TabIndex = 10
        Me.PmskPisFinal.Text = ""
        '
        'PmskPisInicio
        '
        Me.PmskPisInicio.ConsiderNullAsZero = False
        Me.PmskPisInicio.DataType = SUControls.SUMaskDataType.suDataTypeInteger
        Me.PmskPisInicio.Enabled = False
        Me.PmskPisInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskPisInicio.HelpContextID = 171053
        Me.PmskPisInicio.Location = New System.Drawing.Point(128, -67)
        Me.PmskPisInicio.Mask = "###########"
        Me.PmskPisInicio.MaxLength = 11
        Me.PmskPisInicio.Name = "PmskPisInicio"
        Me.PmskPisInicio.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.PmskPisInicio.Size = New System.Drawing.Size(109, 19)
        Me.PmskPisInicio.TabIndex = 11
        Me.PmskPisInicio.Text = ""
        '
        'PmskDtFinal
        '
        Me.PmskDtFinal.ConsiderNullAsZero = False
        Me.PmskDtFinal.DataType = SUControls.SUMaskDataType.suDataTypeDate
        Me.PmskDtFinal.Enabled = False
        Me.PmskDtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDtFinal.HelpContextID = 171052
        Me.PmskDtFinal.Location = New System.Drawing.Point(104, -67)
        Me.PmskDtFinal.Mask = "DD/MM/YYYY"
        Me.PmskDtFinal.MaxLength = 10
        Me.PmskDtFinal.Name = "PmskDtFinal"
        Me.PmskDtFinal.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.PmskDtFinal.Size = New System.Drawing.Size(85, 19)
        Me.PmskDtFinal.TabIndex = 12
        Me.PmskDtFinal.Text = ""
        '
        'PmskDtInicio
        '
        Me.PmskDtInicio.ConsiderNullAsZero = False
        Me.PmskDtInicio.DataType = SUControls.SUMaskDataType.suDataTypeDate
        Me.PmskDtInicio.Enabled = False
        Me.PmskDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDtInicio.HelpContextID = 171051
        Me.PmskDtInicio.Location = New System.Drawing.Point(104, -67)
        Me.PmskDtInicio.Mask = "DD/MM/YYYY"
        Me.PmskDtInicio.MaxLength = 10
        Me.PmskDtInicio.Name = "PmskDtInicio"
        Me.PmskDtInicio.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.PmskDtInicio.Size = New System.Drawing.Size(85, 19)
        Me.PmskDtInicio.TabIndex = 13
        Me.PmskDtInicio.Text = ""
        '
        'PtxtnmFinal
        '
        Me.PtxtnmFinal.ConsiderNullAsZero = False
        Me.PtxtnmFinal.Enabled = False
        Me.PtxtnmFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PtxtnmFinal.HelpContextID = 171050
        Me.PtxtnmFinal.Location = New System.Drawing.Point(100, -67)
        Me.PtxtnmFinal.MaxLength = 30
        Me.PtxtnmFinal.Name = "PtxtnmFinal"
        Me.PtxtnmFinal.Size = New System.Drawing.Size(225, 19)
        Me.PtxtnmFinal.TabIndex = 14
        Me.PtxtnmFinal.Text = ""
        '
        'PtxtnmInicio
        '
        Me.PtxtnmInicio.ConsiderNullAsZero = False
        Me.PtxtnmInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PtxtnmInicio.HelpContextID = 171049
        Me.PtxtnmInicio.Location = New System.Drawing.Point(28, -67)
        Me.PtxtnmInicio.MaxLength = 30
        Me.PtxtnmInicio.Name = "PtxtnmInicio"
        Me.PtxtnmInicio.Size = New System.Drawing.Size(225, 19)
        Me.PtxtnmInicio.TabIndex = 15
        Me.PtxtnmInicio.Text = ""
        '
        'PmskDemInicio
        '
        Me.PmskDemInicio.ConsiderNullAsZero = False
        Me.PmskDemInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDemInicio.HelpContextID = 171048
        Me.PmskDemInicio.Location = New System.Drawing.Point(0, -67)
        Me.PmskDemInicio.Mask = "dd/mm"
        Me.PmskDemInicio.MaxLength = 5
        Me.PmskDemInicio.Name = "PmskDemInicio"
        Me.PmskDemInicio.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.PmskDemInicio.Size = New System.Drawing.Size(45, 19)
        Me.PmskDemInicio.TabIndex = 16
        Me.PmskDemInicio.Text = ""
        '
        'PmskDemFinal
        '
        Me.PmskDemFinal.ConsiderNullAsZero = False
        Me.PmskDemFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDemFinal.HelpContextID = 171047
        Me.PmskDemFinal.Location = New System.Drawing.Point(0, -67)
        Me.PmskDemFinal.Mask = "dd/mm"
        Me.PmskDemFinal.MaxLength = 5
        Me.PmskDemFinal.Name = "PmskDemFinal"
        Me.PmskDemFinal.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.PmskDemFinal.Size = New System.Drawing.Size(45, 19)
        Me.PmskDemFinal.TabIndex = 17
        Me.PmskDemFinal.Text = ""
        '
        'lblFiltro
        '
        Me.lblFiltro.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.lblFiltro.AutoSize = False
        Me.lblFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.lblFiltro.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFiltro.Location = New System.Drawing.Point(40, 4)
        Me.lblFiltro.Name = "lblFiltro"
        Me.lblFiltro.Size = New System.Drawing.Size(164, 13)
        Me.lblFiltro.TabIndex = 18
        Me.lblFiltro.Text = "Intervalo da Data de Suspensão"
        '
        'frmSelecaoImpressao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(289, 207)
        Me.Location = New System.Drawing.Point(375, 512)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmSelecaoImpressao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Filtro de Seleção de Impressão"
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkRelSuspenso)
        Me.Controls.Add(Me.chkinOrdemCartao)
        Me.Controls.Add(Me.chkCriticaCartao)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.panFiltro)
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
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
