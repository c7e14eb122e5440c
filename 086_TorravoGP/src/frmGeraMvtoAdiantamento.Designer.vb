<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraMvtoAdiantamento
    Inherits frmBase

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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


    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraMvtoAdiantamento))
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.chkinAdtoLiquido = New SUControls.SUCheckBox()
        Me.chkAdtoFolhaCompl = New SUControls.SUCheckBox()
        Me.chkTemPercentual = New SUControls.SUCheckBox()
        Me.chkMovimento = New SUControls.SUCheckBox()
        Me.txtPercentual = New SUControls.SUMask()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsVerba = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.lblVerba = New SUControls.SULabel()
        CType(Me.txtPercentual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(452, 263)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(54, 19)
        Me.cmdCancelaProcesso.TabIndex = 6
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = 7
        Me.pnlAviso.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.System_BorderStyle_Fixed_Single
        Me.pnlAviso.FloodType = 1
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(106, 263)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
        Me.pnlAviso.Size = New System.Drawing.Size(340, 19)
        Me.pnlAviso.TabIndex = 7
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'chkinAdtoLiquido
        '
        Me.chkinAdtoLiquido.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAdtoLiquido.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinAdtoLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAdtoLiquido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAdtoLiquido.Location = New System.Drawing.Point(49, 113)
        Me.chkinAdtoLiquido.Name = "chkinAdtoLiquido"
        Me.chkinAdtoLiquido.Size = New System.Drawing.Size(173, 18)
        Me.chkinAdtoLiquido.TabIndex = 3
        Me.chkinAdtoLiquido.Text = "&Calcular Adto sobre o Líquido:"
        Me.chkinAdtoLiquido.UseVisualStyleBackColor = False
        '
        'chkAdtoFolhaCompl
        '
        Me.chkAdtoFolhaCompl.BackColor = System.Drawing.SystemColors.Control
        Me.chkAdtoFolhaCompl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAdtoFolhaCompl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdtoFolhaCompl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdtoFolhaCompl.Location = New System.Drawing.Point(87, 61)
        Me.chkAdtoFolhaCompl.Name = "chkAdtoFolhaCompl"
        Me.chkAdtoFolhaCompl.Size = New System.Drawing.Size(135, 18)
        Me.chkAdtoFolhaCompl.TabIndex = 0
        Me.chkAdtoFolhaCompl.Text = "  Fol&ha Complementar:"
        Me.chkAdtoFolhaCompl.UseVisualStyleBackColor = False
        Me.chkAdtoFolhaCompl.Visible = False
        '
        'chkTemPercentual
        '
        Me.chkTemPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.chkTemPercentual.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTemPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTemPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTemPercentual.Location = New System.Drawing.Point(304, 91)
        Me.chkTemPercentual.Name = "chkTemPercentual"
        Me.chkTemPercentual.Size = New System.Drawing.Size(211, 18)
        Me.chkTemPercentual.TabIndex = 2
        Me.chkTemPercentual.Text = "Considerar o &percentual do cadastro:"
        Me.chkTemPercentual.UseVisualStyleBackColor = False
        '
        'chkMovimento
        '
        Me.chkMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.chkMovimento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMovimento.Checked = True
        Me.chkMovimento.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMovimento.Location = New System.Drawing.Point(240, 113)
        Me.chkMovimento.Name = "chkMovimento"
        Me.chkMovimento.Size = New System.Drawing.Size(275, 18)
        Me.chkMovimento.TabIndex = 4
        Me.chkMovimento.Text = "Gerar somente para Funcionários sem &Movto Adto:"
        Me.chkMovimento.UseVisualStyleBackColor = False
        '
        'txtPercentual
        '
        Me.txtPercentual.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtPercentual.Caption = "%  para Funcionários com Opção de Adto:"
        Me.txtPercentual.ConsiderNullAsZero = False
        Me.txtPercentual.DataType = SUControls.SUMaskDataType.DataTypeCurrency
        Me.txtPercentual.Enabled = False
        Me.txtPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercentual.KeyPreview = True
        Me.txtPercentual.Location = New System.Drawing.Point(-2, 85)
        Me.txtPercentual.Mask = "##0,00"
        Me.txtPercentual.Name = "txtPercentual"
        Me.txtPercentual.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.txtPercentual.Size = New System.Drawing.Size(258, 20)
        Me.txtPercentual.TabIndex = 1
        '
        'trgMovimento
        '
        Me.trgMovimento.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.DataMode = SUControls.SUGridDataMode.AddIn
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.True
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 8
        SuGridColumn1.Mask = "&&&&&&-&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 11
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.True
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.DataTypeInt
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Cont."
        SuGridColumn2.Length = 2
        SuGridColumn2.Mask = "#0"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 6
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.True
        SuGridColumn3.Field = "nmPessoa"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 10
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 40
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.True
        SuGridColumn6.Field = "inRetificacao"
        SuGridColumn6.Header = "Retif."
        SuGridColumn6.Length = 0
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridVListItem1.Data = "A"
        SuGridVListItem1.Text = "A"
        SuGridColumn6.VList.Add(SuGridVListItem1)
        SuGridColumn6.VListDefault = 1
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 6
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn8.ColumnType = SUControls.SUGridColumnType.True
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.DataTypeInt
        SuGridColumn8.Field = "vlMovimento"
        SuGridColumn8.Header = "Percentual"
        SuGridColumn8.Length = 16
        SuGridColumn8.Mask = "####0.00"
        SuGridColumn8.Required = True
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridVListItem2.Data = "N 5,2"
        SuGridVListItem2.Text = "N"
        SuGridVListItem3.Data = "O"
        SuGridVListItem3.Text = "O"
        SuGridColumn8.VList.Add(SuGridVListItem2)
        SuGridColumn8.VList.Add(SuGridVListItem3)
        SuGridColumn8.VListDefault = 1
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 11
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.True
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.DataTypeInt
        SuGridColumn4.Field = "sqIntegracao"
        SuGridColumn4.Header = "Seq."
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "##0"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 5
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        Me.trgMovimento.Layouts.Add(SuGridLayout1)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.Row
        Me.trgMovimento.Location = New System.Drawing.Point(12, 137)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(574, 232)
        Me.trgMovimento.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "S"
        SUButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SUButtonBarButton3.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(598, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'lbldsVerba
        '
        Me.lbldsVerba.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsVerba.Location = New System.Drawing.Point(246, 41)
        Me.lbldsVerba.Name = "lbldsVerba"
        Me.lbldsVerba.Size = New System.Drawing.Size(325, 15)
        Me.lbldsVerba.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.System_BackStyle_Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(52, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(154, 17)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Verba de Adiantamento:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVerba
        '
        Me.lblVerba.BackColor = System.Drawing.SystemColors.Control
        Me.lblVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerba.Location = New System.Drawing.Point(208, 41)
        Me.lblVerba.Name = "lblVerba"
        Me.lblVerba.Size = New System.Drawing.Size(33, 15)
        Me.lblVerba.TabIndex = 11
        '
        'frmGeraMvtoAdiantamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(598, 377)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.chkinAdtoLiquido)
        Me.Controls.Add(Me.chkAdtoFolhaCompl)
        Me.Controls.Add(Me.chkTemPercentual)
        Me.Controls.Add(Me.chkMovimento)
        Me.Controls.Add(Me.txtPercentual)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.lbldsVerba)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblVerba)
        Me.HelpContextID = 112320
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(256, 240)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraMvtoAdiantamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosV"
        Me.Text = "Gera Mvto p/ Adto Salário"
        CType(Me.txtPercentual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents chkinAdtoLiquido As SUControls.SUCheckBox
    Public WithEvents chkAdtoFolhaCompl As SUControls.SUCheckBox
    Public WithEvents chkTemPercentual As SUControls.SUCheckBox
    Public WithEvents chkMovimento As SUControls.SUCheckBox
    Public WithEvents txtPercentual As SUControls.SUMask
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsVerba As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblVerba As SUControls.SULabel

End Class
