Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoricoMensalAfastFalta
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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHistoricoMensalAfastFalta))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskSqContrato = New SUControls.SUMask
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.mskDtRef = New SUControls.SUMask
        Me.trgFaltas = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblDtRescisao = New SUControls.SULabel
        Me.lblDtAdmissao = New SUControls.SULabel
        Me.lblRescisao = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFaltas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.INTEGER
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(211, 83)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.No
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 3
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(294, 83)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(15, 21)
        Me.CmdBotaoConsultaEspecifica.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 9
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(64, 61)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 1
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(56, 83)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 2
        '
        'mskDtRef
        '
        Me.mskDtRef.Caption = "Data Referência:"
        Me.mskDtRef.ConsiderNullAsZero = False
        Me.mskDtRef.DataType = SUControls.SUMaskDataType.MES_ANO
        Me.mskDtRef.Enabled = False
        Me.mskDtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRef.KeyPreview = True
        Me.mskDtRef.Location = New System.Drawing.Point(20, 39)
        Me.mskDtRef.Mask = "MM/YYYY"
        Me.mskDtRef.Name = "mskDtRef"
        Me.mskDtRef.Scrollbars = SUControls.SUMaskScrollbars.No
        Me.mskDtRef.Size = New System.Drawing.Size(154, 20)
        Me.mskDtRef.TabIndex = 0
        '
        'trgFaltas
        '
        Me.trgFaltas.AutoRedraw = True
        Me.trgFaltas.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFaltas.KeyPreview = True
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.PASDATA
        SUGridColumn1.Header = "Data"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 6
        SUGridColumn1.Mask = "DD/MM/YYYY"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "D"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridColumnVListStyles.VLIST_COMPLETE
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Header = "Tipo"
        SUGridColumn2.Length = 19
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "N"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridColumnVListStyles.VLIST_COMPLETE
        SUGridColumn2.Width = 16
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.GENERIC_INTEGER
        SUGridColumn3.Header = "Cód."
        SUGridColumn3.Length = 4
        SUGridColumn3.Mask = "###0"
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridVListItem5.Data = "N"
        SUGridVListItem5.Text = "N"
        SUGridVListItem6.Data = "O"
        SUGridVListItem6.Text = "O"
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = SUControls.SUGridColumnVListStyles.VLIST_COMPLETE
        SUGridColumn3.Width = 4
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.LEFT
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.Length = 38
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridVListItem7.Data = "N"
        SUGridVListItem7.Text = "O"
        SUGridVListItem8.Data = "O"
        SUGridVListItem8.Text = "O"
        SUGridColumn4.VList.Add(SUGridVListItem7)
        SUGridColumn4.VList.Add(SUGridVListItem8)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = SUControls.SUGridColumnVListStyles.VLIST_COMPLETE
        SUGridColumn4.Width = 30
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Header = "Perde Repouso"
        SUGridColumn5.Length = 20
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridColumn5.VListStyle = SUControls.SUGridColumnVListStyles.VLIST_COMPLETE
        SUGridColumn5.Width = 13
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Header = "Perde Feriado"
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridColumn6.VListStyle = SUControls.SUGridColumnVListStyles.VLIST_COMPLETE
        SUGridColumn6.Width = 14
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        Me.trgFaltas.Layouts.Add(SUGridLayout1)
        Me.trgFaltas.LineInsertType = SUControls.SUGridLineInsertType.CURRENT
        Me.trgFaltas.Location = New System.Drawing.Point(8, 106)
        Me.trgFaltas.Name = "trgFaltas"
        Me.trgFaltas.RemoveEmptyRowOnExit = True
        Me.trgFaltas.Size = New System.Drawing.Size(641, 214)
        Me.trgFaltas.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(658, 39)
        Me.sbbButtonBar.TabIndex = 16
        '
        'lblDtRescisao
        '
        Me.lblDtRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtRescisao.Location = New System.Drawing.Point(556, 84)
        Me.lblDtRescisao.Name = "lblDtRescisao"
        Me.lblDtRescisao.Size = New System.Drawing.Size(91, 19)
        Me.lblDtRescisao.TabIndex = 11
        Me.lblDtRescisao.Visible = False
        '
        'lblDtAdmissao
        '
        Me.lblDtAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAdmissao.Location = New System.Drawing.Point(409, 83)
        Me.lblDtAdmissao.Name = "lblDtAdmissao"
        Me.lblDtAdmissao.Size = New System.Drawing.Size(91, 17)
        Me.lblDtAdmissao.TabIndex = 13
        '
        'lblRescisao
        '
        Me.lblRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.lblRescisao.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRescisao.Location = New System.Drawing.Point(458, 85)
        Me.lblRescisao.Name = "lblRescisao"
        Me.lblRescisao.Size = New System.Drawing.Size(96, 19)
        Me.lblRescisao.TabIndex = 12
        Me.lblRescisao.Text = "Rescisão:"
        Me.lblRescisao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblRescisao.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(294, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 19)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Data Admissão:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmHistoricoMensalAfastFalta
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(658, 325)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.mskDtRef)
        Me.Controls.Add(Me.trgFaltas)
        Me.Controls.Add(Me.lblDtRescisao)
        Me.Controls.Add(Me.lblDtAdmissao)
        Me.Controls.Add(Me.lblRescisao)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 112400
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(155, 226)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmHistoricoMensalAfastFalta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosF"
        Me.Text = "Histórico de Freqüência"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFaltas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskDtRef As SUControls.SUMask
    Public WithEvents trgFaltas As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblDtRescisao As SUControls.SULabel
    Public WithEvents lblDtAdmissao As SUControls.SULabel
    Public WithEvents lblRescisao As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
