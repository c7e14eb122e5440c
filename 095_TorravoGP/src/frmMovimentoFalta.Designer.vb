<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovimentoFalta
    Inherits Torravo.GP.frmBase


    'Esta declaração é exigida pelo Windows Form Designer.
    Private components As System.ComponentModel.IContainer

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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentoFalta))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkAfastVencidos = New SUControls.SUCheckBox
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.trgMovimento = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblMensagem = New SUControls.SULabel
        Me.LabelMatricula_000 = New SUControls.SULabel
        Me.LabelPessoa_053 = New SUControls.SULabel
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkAfastVencidos
        '
        Me.chkAfastVencidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastVencidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastVencidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastVencidos.Location = New System.Drawing.Point(121, 88)
        Me.chkAfastVencidos.Name = "chkAfastVencidos"
        Me.chkAfastVencidos.Size = New System.Drawing.Size(147, 18)
        Me.chkAfastVencidos.TabIndex = 3
        Me.chkAfastVencidos.Text = "&Mostrar faltas vencidas"
        Me.chkAfastVencidos.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(212, 64)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 5
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskSqContrato.DescriptionLength = 30
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(241, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.vbNoScrollBar
        Me.mskSqContrato.Size = New System.Drawing.Size(415, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(72, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(64, 64)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'trgMovimento
        '
        Me.trgMovimento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.vbFloat
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Falta"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "##"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.[False]
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.vbLeftJustify
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.vbLeftJustify
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.[False]
        SUGridColumn2.Width = 45
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.vbLeftJustify
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Situação"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.vbLeftJustify
        SUGridColumn3.Length = 1
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridVListItem1.Data = "D"
        SUGridVListItem1.Text = "Dias"
        SUGridVListItem2.Data = "H"
        SUGridVListItem2.Text = "Horas"
        SUGridVListItem3.Data = "I"
        SUGridVListItem3.Text = "Informado"
        SUGridVListItem4.Data = "M"
        SUGridVListItem4.Text = "Movimento Horas"
        SUGridVListItem5.Data = "S"
        SUGridVListItem5.Text = "Horas sem Perdas"
        SUGridColumn3.VList.Add(SUGridVListItem1)
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VList.Add(SUGridVListItem4)
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.ComboBoxForClick
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.vbStringList
        SUGridColumn3.Width = 16
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.vbDate
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Data Início"
        SUGridColumn4.Length = 10
        SUGridColumn4.Mask = "DD/MM/YYYY"
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.[False]
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.vbDate
        SUGridColumn5.Header = "Data Fim"
        SUGridColumn5.Length = 10
        SUGridColumn5.Mask = "DD/MM/YYYY"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.[False]
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.vbFloat
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Número de Dias"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "###"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.[False]
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.vbFloat
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Horas Diárias"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "##0.00"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn7.VListStyle = SUControls.SUGridVListStyle.[False]
        SUGridColumn7.Width = 13
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.vbFloat
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Horas Noturnas"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = "##0.00"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn8.VListStyle = SUControls.SUGridVListStyle.[False]
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.vbFloat
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Horas Excl. Diúrnas"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = "##0.00"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn9.VListStyle = SUControls.SUGridVListStyle.[False]
        SUGridColumn9.Width = 18
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.vbFloat
        SUGridColumn10.Editable = True
        SUGridColumn10.Header = "Horas Excl. Noturnas"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.vbRightJustify
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = "##0.00"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn10.VListStyle = SUControls.SUGridVListStyle.[False]
        SUGridColumn10.Width = 20
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Editable = True
        SUGridColumn11.Mask = "&&&&&"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn11.VListStyle = SUControls.SUGridVListStyle.[False]
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Header = "Observações"
        SUGridColumn12.Mask = "&&&&&"
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.vbNoScrollBar
        SUGridColumn12.ToolTipType = SUControls.SUGridToolTipType.Between
        SUGridVListItem6.Data = " "
        SUGridVListItem6.Picture = CType(resources.GetObject("SuGridVListItem6.Picture"), System.Drawing.Image)
        SUGridVListItem6.Text = ""
        SUGridColumn12.VList.Add(SUGridVListItem6)
        SUGridColumn12.VListDefault = 1
        SUGridColumn12.VListStyle = SUControls.SUGridVListStyle.CheckBox
        SUGridColumn12.VListTranslate = True
        SUGridColumn12.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        SUGridLayout1.Columns.Add(SUGridColumn10)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        SUGridLayout1.Columns.Add(SUGridColumn12)
        Me.trgMovimento.Layouts.Add(SUGridLayout1)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgMovimento.Location = New System.Drawing.Point(12, 112)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(731, 204)
        Me.trgMovimento.TabIndex = 4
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(758, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'lblMensagem
        '
        Me.lblMensagem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMensagem.Appearance = VBLibrary.VB6AppearanceConstants.flat
        Me.lblMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagem.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.lblMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMensagem.Location = New System.Drawing.Point(124, 332)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(491, 19)
        Me.lblMensagem.TabIndex = 17
        Me.lblMensagem.Text = "Para faltas em dias, a conversão para horas segue a regra da escala de horários."
        Me.lblMensagem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(114, 66)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(0, 13)
        Me.LabelMatricula_000.TabIndex = 12
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(114, 43)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(0, 13)
        Me.LabelPessoa_053.TabIndex = 13
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMovimentoFalta
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(758, 359)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkAfastVencidos)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.lblMensagem)
        Me.Controls.Add(Me.LabelMatricula_000)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.HelpContextID = 112000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(182, 230)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMovimentoFalta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosF"
        Me.Text = "Falta"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkAfastVencidos As SUControls.SUCheckBox
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblMensagem As SUControls.SULabel
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
End Class
