<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMVAfastamentoFalta
    Inherits frmBase

#Region "Region 1 - Deixe o código gerado pelo Visual Basic inalterável, por favor"
    Public WithEvents trgAfastamento As SUControls.SUGrid
    Public WithEvents cboTipoCritica As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgFalta As SUControls.SUGrid
    Public WithEvents lblFalta As SUControls.SULabel
    Public WithEvents lblAfastamento As SUControls.SULabel
    Public WithEvents Label1i2 As SUControls.SULabel
#End Region

    'Não pode alterar assinatura, pq é um override
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Private components As System.ComponentModel.IContainer

    'Não pode alterar assinatura, pq é um override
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim layoutAfastamento As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim column_pk As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim column_texto As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim column_sim_nao As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim column_mask_dias As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim bb1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim bb2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim bb3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim layoutFalta As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim column_pk1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim column_texto1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim column_sim_nao1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim column_mask_dias1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.trgAfastamento = New SUControls.SUGrid
        Me.cboTipoCritica = New SUControls.SUComboBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgFalta = New SUControls.SUGrid
        Me.lblFalta = New SUControls.SULabel
        Me.lblAfastamento = New SUControls.SULabel
        Me.Label1i2 = New SUControls.SULabel
        CType(Me.trgAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFalta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgAfastamento
        '
        Me.trgAfastamento.AutoRedraw = True
        Me.trgAfastamento.Editable = True
        Me.trgAfastamento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAfastamento.HelpContextID = 346070
        Me.trgAfastamento.KeyPreview = True
        column_pk.Alignment = SUControls.SUGridAlignment.Right
        column_pk.DataType = SUControls.SUGridColumnDataType.Numeric
        column_pk.Editable = True
        column_pk.Header = "Código"
        column_pk.HelpButton = True
        column_pk.HelpContextID = 408002
        column_pk.LeaveIfEmpty = True
        column_pk.LeaveIfZero = True
        column_pk.Length = 0
        column_pk.Mask = "##"
        column_pk.Scrollbar = SUControls.SUGridScrollBar.None
        column_pk.VListStyle = 0
        column_pk.Width = 7
        column_pk.ZeroIsValid = True
        column_texto.Alignment = SUControls.SUGridAlignment.Left
        column_texto.Header = "Descrição"
        column_texto.HelpContextID = 408003
        column_texto.Length = 0
        column_texto.Scrollbar = SUControls.SUGridScrollBar.None
        column_texto.VListStyle = 0
        column_texto.Width = 30
        column_texto.ZeroIsValid = False
        column_sim_nao.Editable = True
        column_sim_nao.Header = "Ocorrência"
        column_sim_nao.HelpContextID = 408004
        column_sim_nao.Length = 15
        column_sim_nao.Required = True
        column_sim_nao.Scrollbar = SUControls.SUGridScrollBar.None
        column_sim_nao.VListStyle = 0
        column_sim_nao.ZeroIsValid = False
        column_mask_dias.DataType = SUControls.SUGridColumnDataType.Numeric
        column_mask_dias.Editable = True
        column_mask_dias.Header = "Dias"
        column_mask_dias.HelpContextID = 408005
        column_mask_dias.Length = 0
        column_mask_dias.Mask = "####"
        column_mask_dias.Required = True
        column_mask_dias.Scrollbar = SUControls.SUGridScrollBar.None
        column_mask_dias.VListStyle = 0
        column_mask_dias.Width = 8
        column_mask_dias.ZeroIsValid = False
        layoutAfastamento.Columns.Add(column_pk)
        layoutAfastamento.Columns.Add(column_texto)
        layoutAfastamento.Columns.Add(column_sim_nao)
        layoutAfastamento.Columns.Add(column_mask_dias)
        Me.trgAfastamento.Layouts.Add(layoutAfastamento)
        Me.trgAfastamento.LineInsertType = SUControls.SUGridLineInsertType.Tab
        Me.trgAfastamento.Location = New System.Drawing.Point(10, 92)
        Me.trgAfastamento.Name = "trgAfastamento"
        Me.trgAfastamento.RemoveEmptyRowOnExit = True
        Me.trgAfastamento.Size = New System.Drawing.Size(399, 268)
        Me.trgAfastamento.TabIndex = 1
        '
        'cboTipoCritica
        '
        Me.cboTipoCritica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCritica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCritica.HelpContextID = 408001
        Me.cboTipoCritica.Location = New System.Drawing.Point(104, 45)
        Me.cboTipoCritica.Name = "cboTipoCritica"
        Me.cboTipoCritica.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCritica.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCritica.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        bb1.AccessKey = "G"
        bb1.Default = True
        bb1.Enabled = False
        bb1.Text = "Grava"
        bb2.AccessKey = "E"
        bb2.CausesValidation = False
        bb2.Default = True
        bb2.Enabled = False
        bb2.Text = "Exclui"
        bb3.AccessKey = "L"
        bb3.CausesValidation = False
        bb3.Default = True
        bb3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(bb1)
        Me.sbbButtonBar.Buttons.Add(bb2)
        Me.sbbButtonBar.Buttons.Add(bb3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(838, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'trgFalta
        '
        Me.trgFalta.AutoRedraw = True
        Me.trgFalta.Editable = True
        Me.trgFalta.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFalta.HelpContextID = 346070
        Me.trgFalta.KeyPreview = True
        column_pk1.Alignment = SUControls.SUGridAlignment.Right
        column_pk1.DataType = SUControls.SUGridColumnDataType.Numeric
        column_pk1.Editable = True
        column_pk1.Header = "Código"
        column_pk1.HelpButton = True
        column_pk1.HelpContextID = 408006
        column_pk1.LeaveIfEmpty = True
        column_pk1.LeaveIfZero = True
        column_pk1.Length = 0
        column_pk1.Mask = "##"
        column_pk1.Scrollbar = SUControls.SUGridScrollBar.None
        column_pk1.VListStyle = 0
        column_pk1.Width = 7
        column_pk1.ZeroIsValid = True
        column_texto1.Alignment = SUControls.SUGridAlignment.Left
        column_texto1.Header = "Descrição"
        column_texto1.HelpContextID = 408007
        column_texto1.Length = 0
        column_texto1.Scrollbar = SUControls.SUGridScrollBar.None
        column_texto1.VListStyle = 0
        column_texto1.Width = 30
        column_texto1.ZeroIsValid = False
        column_sim_nao1.Editable = True
        column_sim_nao1.Header = "Ocorrência"
        column_sim_nao1.HelpContextID = 408008
        column_sim_nao1.Length = 15
        column_sim_nao1.Required = True
        column_sim_nao1.Scrollbar = SUControls.SUGridScrollBar.None
        column_sim_nao1.VListStyle = 0
        column_sim_nao1.ZeroIsValid = False
        column_mask_dias1.DataType = SUControls.SUGridColumnDataType.Numeric
        column_mask_dias1.Editable = True
        column_mask_dias1.Header = "Dias"
        column_mask_dias1.HelpContextID = 408009
        column_mask_dias1.Length = 0
        column_mask_dias1.Mask = "####"
        column_mask_dias1.Required = True
        column_mask_dias1.Scrollbar = SUControls.SUGridScrollBar.None
        column_mask_dias1.VListStyle = 0
        column_mask_dias1.Width = 8
        column_mask_dias1.ZeroIsValid = False
        layoutFalta.Columns.Add(column_pk1)
        layoutFalta.Columns.Add(column_texto1)
        layoutFalta.Columns.Add(column_sim_nao1)
        layoutFalta.Columns.Add(column_mask_dias1)
        Me.trgFalta.Layouts.Add(layoutFalta)
        Me.trgFalta.LineInsertType = SUControls.SUGridLineInsertType.Tab
        Me.trgFalta.Location = New System.Drawing.Point(429, 92)
        Me.trgFalta.Name = "trgFalta"
        Me.trgFalta.RemoveEmptyRowOnExit = True
        Me.trgFalta.Size = New System.Drawing.Size(398, 268)
        Me.trgFalta.TabIndex = 5
        '
        'lblFalta
        '
        Me.lblFalta.BackColor = System.Drawing.SystemColors.Control
        Me.lblFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFalta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFalta.Location = New System.Drawing.Point(430, 76)
        Me.lblFalta.Name = "lblFalta"
        Me.lblFalta.Size = New System.Drawing.Size(44, 17)
        Me.lblFalta.TabIndex = 6
        Me.lblFalta.Text = "Faltas:"
        '
        'lblAfastamento
        '
        Me.lblAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfastamento.Location = New System.Drawing.Point(14, 76)
        Me.lblAfastamento.Name = "lblAfastamento"
        Me.lblAfastamento.Size = New System.Drawing.Size(84, 17)
        Me.lblAfastamento.TabIndex = 4
        Me.lblAfastamento.Text = "Afastamentos:"
        '
        'Label1i2
        '
        Me.Label1i2.BackColor = System.Drawing.Color.Black
        Me.Label1i2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1i2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1i2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1i2.Location = New System.Drawing.Point(14, 49)
        Me.Label1i2.Name = "Label1i2"
        Me.Label1i2.Size = New System.Drawing.Size(84, 17)
        Me.Label1i2.TabIndex = 3
        Me.Label1i2.Text = "Tipo de Crítica:"
        Me.Label1i2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMVAfastamentoFalta
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(838, 369)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgAfastamento)
        Me.Controls.Add(Me.cboTipoCritica)
        Me.Controls.Add(Me.trgFalta)
        Me.Controls.Add(Me.lblFalta)
        Me.Controls.Add(Me.lblAfastamento)
        Me.Controls.Add(Me.Label1i2)
        Me.HelpContextID = 408000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(91, 174)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMVAfastamentoFalta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentoImpAF"
        Me.Text = "Parametrização de Afastamento e Falta"
        CType(Me.trgAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFalta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
