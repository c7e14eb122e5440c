<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculoFolha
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

    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalculoFolha))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.frmComplementar = New SUControls.SUFrame
        Me.lblFolha = New SUControls.SULabel
        Me.lblEncargos = New SUControls.SULabel
        Me.lblOpcaoCalculo = New SUControls.SULabel
        Me.ChkCalculoTotal = New SUControls.SUCheckBox
        Me.cmdCancela = New SUControls.SUCommandButton
        Me.optSimulada = New SUControls.SUOptionButton
        Me.lstComplementar = New SUControls.SUListBox
        Me.optMensal = New SUControls.SUOptionButton
        Me.optLiquidoAdto = New SUControls.SUOptionButton
        Me.pnlPercentual = New SUControls.SUSSPanel
        Me.pnlFuncionario = New SUControls.SUSSPanel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label1_002 = New SUControls.SULabel
        Me.lblDataReferencia = New SUControls.SULabel
        Me.lblSequencia = New SUControls.SULabel
        Me.lblTipoCalculo = New SUControls.SULabel
        Me.Label1_001 = New SUControls.SULabel
        Me.Label1_000 = New SUControls.SULabel
        Me.frmComplementar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmComplementar
        '
        Me.frmComplementar.BackColor = System.Drawing.SystemColors.Control
        Me.frmComplementar.Controls.Add(Me.lblFolha)
        Me.frmComplementar.Controls.Add(Me.lblEncargos)
        Me.frmComplementar.Controls.Add(Me.lblOpcaoCalculo)
        Me.frmComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmComplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmComplementar.Location = New System.Drawing.Point(10, 94)
        Me.frmComplementar.Name = "frmComplementar"
        Me.frmComplementar.Size = New System.Drawing.Size(533, 93)
        Me.frmComplementar.TabIndex = 15
        Me.frmComplementar.TabStop = False
        Me.frmComplementar.Text = "Opções da Parametrização"
        '
        'lblFolha
        '
        Me.lblFolha.Appearance = 0
        Me.lblFolha.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolha.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFolha.Location = New System.Drawing.Point(12, 66)
        Me.lblFolha.Name = "lblFolha"
        Me.lblFolha.Size = New System.Drawing.Size(513, 19)
        Me.lblFolha.TabIndex = 18
        '
        'lblEncargos
        '
        Me.lblEncargos.Appearance = 0
        Me.lblEncargos.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblEncargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEncargos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEncargos.Location = New System.Drawing.Point(12, 44)
        Me.lblEncargos.Name = "lblEncargos"
        Me.lblEncargos.Size = New System.Drawing.Size(511, 19)
        Me.lblEncargos.TabIndex = 17
        '
        'lblOpcaoCalculo
        '
        Me.lblOpcaoCalculo.Appearance = 0
        Me.lblOpcaoCalculo.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblOpcaoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpcaoCalculo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblOpcaoCalculo.Location = New System.Drawing.Point(12, 22)
        Me.lblOpcaoCalculo.Name = "lblOpcaoCalculo"
        Me.lblOpcaoCalculo.Size = New System.Drawing.Size(511, 19)
        Me.lblOpcaoCalculo.TabIndex = 16
        '
        'ChkCalculoTotal
        '
        Me.ChkCalculoTotal.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCalculoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkCalculoTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCalculoTotal.Location = New System.Drawing.Point(146, 94)
        Me.ChkCalculoTotal.Name = "ChkCalculoTotal"
        Me.ChkCalculoTotal.Size = New System.Drawing.Size(259, 18)
        Me.ChkCalculoTotal.TabIndex = 14
        Me.ChkCalculoTotal.Text = "Cálculo &Total para bloquear a movimentação"
        Me.ChkCalculoTotal.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(490, 219)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(55, 19)
        Me.cmdCancela.TabIndex = 13
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "C&ancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'optSimulada
        '
        Me.optSimulada.BackColor = System.Drawing.SystemColors.Control
        Me.optSimulada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSimulada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSimulada.Location = New System.Drawing.Point(168, 116)
        Me.optSimulada.Name = "optSimulada"
        Me.optSimulada.Size = New System.Drawing.Size(160, 19)
        Me.optSimulada.TabIndex = 2
        Me.optSimulada.TabStop = True
        Me.optSimulada.Text = "F&olha de Salário Simulado"
        Me.optSimulada.UseVisualStyleBackColor = False
        Me.optSimulada.Visible = False
        '
        'lstComplementar
        '
        Me.lstComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstComplementar.Location = New System.Drawing.Point(332, 45)
        Me.lstComplementar.Name = "lstComplementar"
        Me.lstComplementar.Size = New System.Drawing.Size(139, 17)
        Me.lstComplementar.TabIndex = 0
        Me.lstComplementar.Visible = False
        '
        'optMensal
        '
        Me.optMensal.BackColor = System.Drawing.SystemColors.Control
        Me.optMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMensal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMensal.Location = New System.Drawing.Point(10, 116)
        Me.optMensal.Name = "optMensal"
        Me.optMensal.Size = New System.Drawing.Size(139, 19)
        Me.optMensal.TabIndex = 1
        Me.optMensal.Text = "Fol&ha de Salário Atual"
        Me.optMensal.UseVisualStyleBackColor = False
        Me.optMensal.Visible = False
        '
        'optLiquidoAdto
        '
        Me.optLiquidoAdto.BackColor = System.Drawing.SystemColors.Control
        Me.optLiquidoAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLiquidoAdto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLiquidoAdto.Location = New System.Drawing.Point(348, 116)
        Me.optLiquidoAdto.Name = "optLiquidoAdto"
        Me.optLiquidoAdto.Size = New System.Drawing.Size(199, 19)
        Me.optLiquidoAdto.TabIndex = 3
        Me.optLiquidoAdto.Text = "Líq&uido para Base de Adiantamento"
        Me.optLiquidoAdto.UseVisualStyleBackColor = False
        Me.optLiquidoAdto.Visible = False
        '
        'pnlPercentual
        '
        Me.pnlPercentual.Alignment = 7
        Me.pnlPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPercentual.BackStyle = 0
        Me.pnlPercentual.BorderStyle = 1
        Me.pnlPercentual.FloodColor = System.Drawing.Color.CornflowerBlue
        Me.pnlPercentual.FloodShowPct = True
        Me.pnlPercentual.FloodType = 1
        Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlPercentual.Location = New System.Drawing.Point(8, 219)
        Me.pnlPercentual.Name = "pnlPercentual"
        Me.pnlPercentual.PictureBackgroundStyle = 2
        Me.pnlPercentual.Size = New System.Drawing.Size(479, 19)
        Me.pnlPercentual.TabIndex = 8
        Me.pnlPercentual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlPercentual.Visible = False
        '
        'pnlFuncionario
        '
        Me.pnlFuncionario.Alignment = 7
        Me.pnlFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFuncionario.BackStyle = 0
        Me.pnlFuncionario.BorderStyle = 1
        Me.pnlFuncionario.FloodType = 0
        Me.pnlFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlFuncionario.Location = New System.Drawing.Point(8, 194)
        Me.pnlFuncionario.Name = "pnlFuncionario"
        Me.pnlFuncionario.PictureBackgroundStyle = 2
        Me.pnlFuncionario.Size = New System.Drawing.Size(535, 19)
        Me.pnlFuncionario.TabIndex = 7
        Me.pnlFuncionario.Text = "Inicializando"
        Me.pnlFuncionario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlFuncionario.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Calcula"
        SuButtonBarButton2.AccessKey = "F"
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Consulta Ficha"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(550, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'Label1_002
        '
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.BackStyle = 0
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(-13, 45)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(101, 13)
        Me.Label1_002.TabIndex = 10
        Me.Label1_002.Text = "Data do Cálculo:"
        Me.Label1_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDataReferencia
        '
        Me.lblDataReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataReferencia.Location = New System.Drawing.Point(92, 45)
        Me.lblDataReferencia.Name = "lblDataReferencia"
        Me.lblDataReferencia.Size = New System.Drawing.Size(231, 14)
        Me.lblDataReferencia.TabIndex = 4
        '
        'lblSequencia
        '
        Me.lblSequencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia.Location = New System.Drawing.Point(92, 77)
        Me.lblSequencia.Name = "lblSequencia"
        Me.lblSequencia.Size = New System.Drawing.Size(21, 14)
        Me.lblSequencia.TabIndex = 6
        '
        'lblTipoCalculo
        '
        Me.lblTipoCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCalculo.Location = New System.Drawing.Point(92, 61)
        Me.lblTipoCalculo.Name = "lblTipoCalculo"
        Me.lblTipoCalculo.Size = New System.Drawing.Size(381, 14)
        Me.lblTipoCalculo.TabIndex = 5
        '
        'Label1_001
        '
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = 0
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(22, 77)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(66, 13)
        Me.Label1_001.TabIndex = 11
        Me.Label1_001.Text = "Sequência:"
        Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = 0
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(4, 61)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(84, 13)
        Me.Label1_000.TabIndex = 12
        Me.Label1_000.Text = "Tipo de Cálculo:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCalculoFolha
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(550, 249)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmComplementar)
        Me.Controls.Add(Me.ChkCalculoTotal)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.optSimulada)
        Me.Controls.Add(Me.lstComplementar)
        Me.Controls.Add(Me.optMensal)
        Me.Controls.Add(Me.optLiquidoAdto)
        Me.Controls.Add(Me.pnlPercentual)
        Me.Controls.Add(Me.pnlFuncionario)
        Me.Controls.Add(Me.Label1_002)
        Me.Controls.Add(Me.lblDataReferencia)
        Me.Controls.Add(Me.lblSequencia)
        Me.Controls.Add(Me.lblTipoCalculo)
        Me.Controls.Add(Me.Label1_001)
        Me.Controls.Add(Me.Label1_000)
        Me.HelpContextID = 684000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(384, 99)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCalculoFolha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuCalculosF"
        Me.Text = "Cálculo "
        Me.frmComplementar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frmComplementar As SUControls.SUFrame
    Public WithEvents lblFolha As SUControls.SULabel
    Public WithEvents lblEncargos As SUControls.SULabel
    Public WithEvents lblOpcaoCalculo As SUControls.SULabel
    Public WithEvents ChkCalculoTotal As SUControls.SUCheckBox
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents optSimulada As SUControls.SUOptionButton
    Public WithEvents lstComplementar As SUControls.SUListBox
    Public WithEvents optMensal As SUControls.SUOptionButton
    Public WithEvents optLiquidoAdto As SUControls.SUOptionButton
    Public WithEvents pnlPercentual As SUControls.SUSSPanel
    Public WithEvents pnlFuncionario As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1_002 As SUControls.SULabel
    Public WithEvents lblDataReferencia As SUControls.SULabel
    Public WithEvents lblSequencia As SUControls.SULabel
    Public WithEvents lblTipoCalculo As SUControls.SULabel
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
End Class
