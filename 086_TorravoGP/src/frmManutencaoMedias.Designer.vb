<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutencaoMedias
    Inherits Torravo.GP.frmBase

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
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManutencaoMedias))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.trgHistoricoMedia = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtRef = New SUControls.SUMask()
        Me.mskcdTipoMedia = New SUControls.SUMask()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgHistoricoMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.WholeNumber
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(212, 66)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(293, 66)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 10
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.CmdBotaoConsultaEspecifica, "Consulta Funcionários com Médias na Competência da Folha")
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(59, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(501, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(51, 66)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(137, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'trgHistoricoMedia
        '
        Me.trgHistoricoMedia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgHistoricoMedia.AutoRedraw = True
        Me.trgHistoricoMedia.Editable = True
        Me.trgHistoricoMedia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHistoricoMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHistoricoMedia.KeyPreview = True
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.WholeNumber
        SuGridColumn1.Header = "Verba"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.ToolTipType = SUControls.SUGridToolTipType.OnCell
        SuGridColumn1.VListStyle = SUControls.SUGridTextVListStyle.[Default]
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.Length = 30
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.ToolTipType = SUControls.SUGridToolTipType.OnCell
        SuGridColumn2.VListStyle = SUControls.SUGridTextVListStyle.[Default]
        SuGridColumn2.Width = 30
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.WholeNumber
        SuGridColumn3.Header = "Valor Média Calculado"
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "#0.00"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.ToolTipType = SUControls.SUGridToolTipType.OnCell
        SuGridColumn3.VListStyle = SUControls.SUGridTextVListStyle.[Default]
        SuGridColumn3.Width = 18
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.WholeNumber
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Valor Média Informado"
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "######0.00"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.ToolTipType = SUControls.SUGridToolTipType.OnCell
        SuGridColumn4.VListStyle = SUControls.SUGridTextVListStyle.[Default]
        SuGridColumn4.Width = 18
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Header = "Informações"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.Length = 1
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.ToolTipText = "Imprime Extrato de Médias"
        SuGridColumn5.ToolTipType = SUControls.SUGridToolTipType.NoDataBox
        SuGridVListItem1.Data = " "
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridColumn5.VList.Add(SuGridVListItem1)
        SuGridColumn5.VListDefault = SUControls.SUGridDefaultVList.Item1
        SuGridColumn5.VListStyle = SUControls.SUGridTextVListStyle.VList
        SuGridColumn5.VListTranslate = True
        SuGridColumn5.Width = 5
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        Me.trgHistoricoMedia.Layouts.Add(SuGridLayout1)
        Me.trgHistoricoMedia.LineInsertType = SUControls.SUGridLineInsertType.EndOrEmpty
        Me.trgHistoricoMedia.Location = New System.Drawing.Point(28, 96)
        Me.trgHistoricoMedia.Name = "trgHistoricoMedia"
        Me.trgHistoricoMedia.Size = New System.Drawing.Size(535, 232)
        Me.trgHistoricoMedia.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(591, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'mskDtRef
        '
        Me.mskDtRef.Caption = "Data :"
        Me.mskDtRef.ConsiderNullAsZero = False
        Me.mskDtRef.DataType = SUControls.SUMaskDataType.ShortDate
        Me.mskDtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRef.KeyPreview = True
        Me.mskDtRef.Location = New System.Drawing.Point(324, 66)
        Me.mskDtRef.Mask = "MM/YYYY"
        Me.mskDtRef.Name = "mskDtRef"
        Me.mskDtRef.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtRef.Size = New System.Drawing.Size(100, 20)
        Me.mskDtRef.TabIndex = 3
        '
        'mskcdTipoMedia
        '
        Me.mskcdTipoMedia.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskcdTipoMedia.Caption = "Tipo de Média:"
        Me.mskcdTipoMedia.ConsiderNullAsZero = False
        Me.mskcdTipoMedia.DataType = SUControls.SUMaskDataType.WholeNumber
        Me.mskcdTipoMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMedia.HelpButton = True
        Me.mskcdTipoMedia.KeyPreview = True
        Me.mskcdTipoMedia.Location = New System.Drawing.Point(428, 66)
        Me.mskcdTipoMedia.Mask = "###"
        Me.mskcdTipoMedia.Name = "mskcdTipoMedia"
        Me.mskcdTipoMedia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTipoMedia.Size = New System.Drawing.Size(132, 20)
        Me.mskcdTipoMedia.TabIndex = 4
        '
        'frmManutencaoMedias
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(591, 351)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.trgHistoricoMedia)
        Me.Controls.Add(Me.mskDtRef)
        Me.Controls.Add(Me.mskcdTipoMedia)
        Me.HelpContextID = 351000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(271, 176)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmManutencaoMedias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuContratosC"
        Me.Text = "Manutenção de Médias"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgHistoricoMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoMedia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents trgHistoricoMedia As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtRef As SUControls.SUMask
    Public WithEvents mskcdTipoMedia As SUControls.SUMask
End Class
