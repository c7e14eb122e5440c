<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeParaVerbasHomologNet
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to recursively clean up the component list.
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

    'Required by the VB6FormUpgradeFactory
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the VB6FormUpgradeFactory
    'It can be modified using the VB6FormUpgradeFactory.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.frmVerbas = New SUControls.SUFrame()
        Me.GrdDeParaProventos = New SUControls.SUGrid()
        Me.frmTopico = New SUControls.SUFrame()
        Me.txtDsTopico = New SUControls.SUMask()
        Me.mskcdTopico = New SUControls.SUMask()
        Me.mskPercentual = New SUControls.SUMask()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Frame1 = New SUControls.SUFrame()
        Me.GrdDeParaDescontos = New SUControls.SUGrid()
        Me.Frame2 = New SUControls.SUFrame()
        Me.txtDsDesconto = New SUControls.SUMask()
        Me.mskcdDesconto = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.frmVerbas.SuspendLayout()
        CType(Me.GrdDeParaProventos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmTopico.SuspendLayout()
        CType(Me.txtDsTopico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTopico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPercentual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.GrdDeParaDescontos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.txtDsDesconto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDesconto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(8, 50)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(571, 361)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = CType(0, Short)
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 1
        Me.SSTab1.TabMaxWidth = 0
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.frmVerbas)
        Me.SSTab1_TabPage0.Controls.Add(Me.frmTopico)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(563, 333)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Proventos"
        '
        'frmVerbas
        '
        Me.frmVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.frmVerbas.Controls.Add(Me.GrdDeParaProventos)
        Me.frmVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmVerbas.Location = New System.Drawing.Point(51, 99)
        Me.frmVerbas.Name = "frmVerbas"
        Me.frmVerbas.Size = New System.Drawing.Size(456, 235)
        Me.frmVerbas.TabIndex = 6
        Me.frmVerbas.TabStop = False
        Me.frmVerbas.Text = "Verbas de Provento do GP"
        '
        'GrdDeParaProventos
        '
        Me.GrdDeParaProventos.AutoRedraw = True
        Me.GrdDeParaProventos.Editable = True
        Me.GrdDeParaProventos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.GrdDeParaProventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrdDeParaProventos.KeyPreview = True
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.taMiddleCenter
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.graString
        SUGridColumn7.Editable = True
        SUGridColumn7.Field = "cdVerba"
        SUGridColumn7.Header = "Código"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.taMiddleCenter
        SUGridColumn7.HelpButton = True
        SUGridColumn7.LeaveIfEmpty = True
        SUGridColumn7.LeaveIfZero = True
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "####"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sbhDisabled
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 12
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn8.Field = "dsVerba"
        SUGridColumn8.Header = "Descrição"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn8.Length = 0
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sbhDisabled
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 43
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "(+/-)"
        SUGridColumn9.Length = 2
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sbhDisabled
        SUGridColumn9.Visible = False
        SUGridVListItem1.Data = "+"
        SUGridVListItem1.Text = "+"
        SUGridVListItem2.Data = "-"
        SUGridVListItem2.Text = "-"
        SUGridColumn9.VList.Add(SUGridVListItem1)
        SUGridColumn9.VList.Add(SUGridVListItem2)
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListStyle = 17
        SUGridColumn9.VListTranslate = True
        SUGridColumn9.VListType = SUControls.SUGridVListType.vlItens
        SUGridColumn9.Width = 7
        SUGridColumn9.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn7)
        SUGridLayout3.Columns.Add(SUGridColumn8)
        SUGridLayout3.Columns.Add(SUGridColumn9)
        Me.GrdDeParaProventos.Layouts.Add(SUGridLayout3)
        Me.GrdDeParaProventos.LineInsertType = SUControls.SUGridLineInsertType.Fim
        Me.GrdDeParaProventos.Location = New System.Drawing.Point(17, 22)
        Me.GrdDeParaProventos.Name = "GrdDeParaProventos"
        Me.GrdDeParaProventos.RemoveEmptyRowOnExit = True
        Me.GrdDeParaProventos.Size = New System.Drawing.Size(425, 196)
        Me.GrdDeParaProventos.TabIndex = 7
        '
        'frmTopico
        '
        Me.frmTopico.BackColor = System.Drawing.SystemColors.Control
        Me.frmTopico.Controls.Add(Me.txtDsTopico)
        Me.frmTopico.Controls.Add(Me.mskcdTopico)
        Me.frmTopico.Controls.Add(Me.mskPercentual)
        Me.frmTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTopico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTopico.Location = New System.Drawing.Point(51, 34)
        Me.frmTopico.Name = "frmTopico"
        Me.frmTopico.Size = New System.Drawing.Size(460, 63)
        Me.frmTopico.TabIndex = 2
        Me.frmTopico.TabStop = False
        Me.frmTopico.Text = "Campos do HomologNet"
        '
        'txtDsTopico
        '
        Me.txtDsTopico.Caption = "Descrição:"
        Me.txtDsTopico.ConsiderNullAsZero = False
        Me.txtDsTopico.Enabled = False
        Me.txtDsTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsTopico.KeyPreview = True
        Me.txtDsTopico.Location = New System.Drawing.Point(31, 39)
        Me.txtDsTopico.MaxLength = 50
        Me.txtDsTopico.Name = "txtDsTopico"
        Me.txtDsTopico.Size = New System.Drawing.Size(413, 20)
        Me.txtDsTopico.TabIndex = 5
        '
        'mskcdTopico
        '
        Me.mskcdTopico.Caption = "Campo:"
        Me.mskcdTopico.ConsiderNullAsZero = False
        Me.mskcdTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTopico.HelpButton = True
        Me.mskcdTopico.KeyPreview = True
        Me.mskcdTopico.Location = New System.Drawing.Point(47, 16)
        Me.mskcdTopico.MaxLength = 6
        Me.mskcdTopico.Name = "mskcdTopico"
        Me.mskcdTopico.Scrollbars = SUControls.SUMaskScrollbars.msSuccessors
        Me.mskcdTopico.Size = New System.Drawing.Size(113, 20)
        Me.mskcdTopico.TabIndex = 3
        '
        'mskPercentual
        '
        Me.mskPercentual.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskPercentual.Caption = "Percentual da Verba:"
        Me.mskPercentual.ConsiderNullAsZero = False
        Me.mskPercentual.DataType = SUControls.SUMaskDataType.msInteiro
        Me.mskPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPercentual.KeyPreview = True
        Me.mskPercentual.Location = New System.Drawing.Point(280, 16)
        Me.mskPercentual.Mask = "##0"
        Me.mskPercentual.Name = "mskPercentual"
        Me.mskPercentual.Size = New System.Drawing.Size(165, 20)
        Me.mskPercentual.TabIndex = 4
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame1)
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame2)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(563, 333)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Descontos"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.GrdDeParaDescontos)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(51, 99)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(456, 235)
        Me.Frame1.TabIndex = 10
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Verbas de Desconto do GP"
        '
        'GrdDeParaDescontos
        '
        Me.GrdDeParaDescontos.AutoRedraw = True
        Me.GrdDeParaDescontos.Editable = True
        Me.GrdDeParaDescontos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.GrdDeParaDescontos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrdDeParaDescontos.KeyPreview = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.taMiddleCenter
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.graString
        SUGridColumn5.Editable = True
        SUGridColumn5.Field = "cdVerba"
        SUGridColumn5.Header = "Código"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.taMiddleCenter
        SUGridColumn5.HelpButton = True
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sbhDisabled
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 12
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn6.Field = "dsVerba"
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sbhDisabled
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 43
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        Me.GrdDeParaDescontos.Layouts.Add(SUGridLayout2)
        Me.GrdDeParaDescontos.LineInsertType = SUControls.SUGridLineInsertType.Fim
        Me.GrdDeParaDescontos.Location = New System.Drawing.Point(17, 22)
        Me.GrdDeParaDescontos.Name = "GrdDeParaDescontos"
        Me.GrdDeParaDescontos.RemoveEmptyRowOnExit = True
        Me.GrdDeParaDescontos.Size = New System.Drawing.Size(425, 196)
        Me.GrdDeParaDescontos.TabIndex = 10
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtDsDesconto)
        Me.Frame2.Controls.Add(Me.mskcdDesconto)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(51, 34)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(460, 63)
        Me.Frame2.TabIndex = 8
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Campos do HomologNet"
        '
        'txtDsDesconto
        '
        Me.txtDsDesconto.Caption = "Descrição:"
        Me.txtDsDesconto.ConsiderNullAsZero = False
        Me.txtDsDesconto.Enabled = False
        Me.txtDsDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsDesconto.KeyPreview = True
        Me.txtDsDesconto.Location = New System.Drawing.Point(31, 39)
        Me.txtDsDesconto.MaxLength = 50
        Me.txtDsDesconto.Name = "txtDsDesconto"
        Me.txtDsDesconto.Size = New System.Drawing.Size(413, 20)
        Me.txtDsDesconto.TabIndex = 9
        '
        'mskcdDesconto
        '
        Me.mskcdDesconto.Caption = "Campo:"
        Me.mskcdDesconto.ConsiderNullAsZero = False
        Me.mskcdDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDesconto.HelpButton = True
        Me.mskcdDesconto.KeyPreview = True
        Me.mskcdDesconto.Location = New System.Drawing.Point(48, 16)
        Me.mskcdDesconto.MaxLength = 6
        Me.mskcdDesconto.Name = "mskcdDesconto"
        Me.mskcdDesconto.Scrollbars = SUControls.SUMaskScrollbars.msSuccessors
        Me.mskcdDesconto.Size = New System.Drawing.Size(113, 20)
        Me.mskcdDesconto.TabIndex = 8
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Tag = "Grava"
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Tag = "Exclui"
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Tag = "Limpa"
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(588, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmDeParaVerbasHomologNet
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(588, 419)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab1)
        Me.HelpContextID = 589000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(187, 237)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDeParaVerbasHomologNet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas Financeiras (TRCT)"
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.frmVerbas.ResumeLayout(False)
        CType(Me.GrdDeParaProventos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmTopico.ResumeLayout(False)
        CType(Me.txtDsTopico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTopico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPercentual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.GrdDeParaDescontos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.txtDsDesconto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDesconto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents frmVerbas As SUControls.SUFrame
    Public WithEvents GrdDeParaProventos As SUControls.SUGrid
    Public WithEvents frmTopico As SUControls.SUFrame
    Public WithEvents txtDsTopico As SUControls.SUMask
    Public WithEvents mskcdTopico As SUControls.SUMask
    Public WithEvents mskPercentual As SUControls.SUMask
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents GrdDeParaDescontos As SUControls.SUGrid
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents txtDsDesconto As SUControls.SUMask
    Public WithEvents mskcdDesconto As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
