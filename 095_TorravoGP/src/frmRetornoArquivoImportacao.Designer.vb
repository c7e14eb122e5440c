<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRetornoArquivoImportacao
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
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRetornoArquivoImportacao))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDataCompetencia = New SUControls.SUMask()
        Me.msknrSequencia = New SUControls.SUMask()
        Me.txtNMArquivoRetorno = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.lblSequência = New SUControls.SULabel()
        Me.lblTipoDe = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivoRetorno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(156, 98)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(46, 21)
        Me.cboSqCalculo.Style = CType(2, Short)
        Me.cboSqCalculo.TabIndex = 2
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(156, 72)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(179, 21)
        Me.cboTpCalculo.Style = CType(2, Short)
        Me.cboTpCalculo.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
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
        SuButtonBarButton3.AccessKey = "R"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Tag = "Exporta"
        SuButtonBarButton3.Text = "Exporta"
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Consulta"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        SuButtonBarButton6.AccessKey = "I"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Enabled = False
        SuButtonBarButton6.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(675, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'mskDataCompetencia
        '
        Me.mskDataCompetencia.Caption = "Competência:"
        Me.mskDataCompetencia.ConsiderNullAsZero = False
        Me.mskDataCompetencia.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia.HelpButton = True
        Me.mskDataCompetencia.KeyPreview = True
        Me.mskDataCompetencia.Location = New System.Drawing.Point(80, 48)
        Me.mskDataCompetencia.Mask = "MM/YYYY"
        Me.mskDataCompetencia.Name = "mskDataCompetencia"
        Me.mskDataCompetencia.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.mskDataCompetencia.Size = New System.Drawing.Size(155, 20)
        Me.mskDataCompetencia.TabIndex = 0
        Me.mskDataCompetencia.Version = SUControls.SUMaskButton.suMonthCalendar
        '
        'msknrSequencia
        '
        Me.msknrSequencia.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.msknrSequencia.Caption = "Sequência da Importação:"
        Me.msknrSequencia.ConsiderNullAsZero = False
        Me.msknrSequencia.DataType = SUControls.SUMaskDataType.suInteger
        Me.msknrSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSequencia.HelpButton = True
        Me.msknrSequencia.KeyPreview = True
        Me.msknrSequencia.Location = New System.Drawing.Point(20, 124)
        Me.msknrSequencia.Mask = "###0"
        Me.msknrSequencia.Name = "msknrSequencia"
        Me.msknrSequencia.Scrollbars = SUControls.SUMaskScrollbars.suScrollBoth
        Me.msknrSequencia.Size = New System.Drawing.Size(198, 20)
        Me.msknrSequencia.TabIndex = 3
        '
        'txtNMArquivoRetorno
        '
        Me.txtNMArquivoRetorno.Caption = "Nome do Arquivo:"
        Me.txtNMArquivoRetorno.ConsiderNullAsZero = False
        Me.txtNMArquivoRetorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoRetorno.HelpButton = True
        Me.txtNMArquivoRetorno.HelpContextID = 181003
        Me.txtNMArquivoRetorno.KeyPreview = True
        Me.txtNMArquivoRetorno.Location = New System.Drawing.Point(60, 148)
        Me.txtNMArquivoRetorno.MaxLength = 32767
        Me.txtNMArquivoRetorno.Name = "txtNMArquivoRetorno"
        Me.txtNMArquivoRetorno.Size = New System.Drawing.Size(579, 20)
        Me.txtNMArquivoRetorno.TabIndex = 4
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'lblSequência
        '
        Me.lblSequência.AutoSize = True
        Me.lblSequência.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequência.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSequência.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequência.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequência.Location = New System.Drawing.Point(94, 102)
        Me.lblSequência.Name = "lblSequência"
        Me.lblSequência.Size = New System.Drawing.Size(61, 13)
        Me.lblSequência.TabIndex = 5
        Me.lblSequência.Text = "Sequência:"
        Me.lblSequência.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoDe
        '
        Me.lblTipoDe.AutoSize = True
        Me.lblTipoDe.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoDe.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoDe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoDe.Location = New System.Drawing.Point(69, 76)
        Me.lblTipoDe.Name = "lblTipoDe"
        Me.lblTipoDe.Size = New System.Drawing.Size(84, 13)
        Me.lblTipoDe.TabIndex = 3
        Me.lblTipoDe.Text = "Tipo de Cálculo:"
        Me.lblTipoDe.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRetornoArquivoImportacao
        '
        Me.BorderStyle = CType(1, Short)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(675, 187)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskDataCompetencia)
        Me.Controls.Add(Me.msknrSequencia)
        Me.Controls.Add(Me.txtNMArquivoRetorno)
        Me.Controls.Add(Me.lblSequência)
        Me.Controls.Add(Me.lblTipoDe)
        Me.HelpContextID = 914000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(84, 198)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRetornoArquivoImportacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Retorno do Arquivo de Importação"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivoRetorno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDataCompetencia As SUControls.SUMask
    Public WithEvents msknrSequencia As SUControls.SUMask
    Public WithEvents txtNMArquivoRetorno As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents lblSequência As SUControls.SULabel
    Public WithEvents lblTipoDe As SUControls.SULabel
End Class
