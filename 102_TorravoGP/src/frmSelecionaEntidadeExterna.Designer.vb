<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecionaEntidadeExterna
    Inherits frmBase

    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(disposing As Boolean)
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelecionaEntidadeExterna))
        Dim SUGridLayout95 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn559 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1217 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem1218 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem1219 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn560 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1220 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkSomente = New SUControls.SUCheckBox()
        Me.trgEntidade = New SUControls.SUGrid()
        Me.cmd_C = New SUControls.SUCommandButton()
        Me.cmd_Q = New SUControls.SUCommandButton()
        Me.cmd_S = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.label14 = New SUControls.SULabel()
        CType(Me.trgEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgEntidade.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkSomente
        '
        Me.chkSomente.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSomente.HelpContextID = 224300
        Me.chkSomente.Location = New System.Drawing.Point(52, 51)
        Me.chkSomente.Name = "chkSomente"
        Me.chkSomente.Size = New System.Drawing.Size(299, 18)
        Me.chkSomente.TabIndex = 0
        Me.chkSomente.Text = "Somente &Entidade"
        '
        'trgEntidade
        '
        Me.trgEntidade.Editable = True
        Me.trgEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEntidade.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgEntidade.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgEntidade.Layouts.Add(SUGridLayout95)
        Me.trgEntidade.LineInsertType = SUControls.SUGridLineInsertType.Add
        Me.trgEntidade.Location = New System.Drawing.Point(40, 79)
        Me.trgEntidade.MarqueeStyle = SUControls.SUGridMarqueeStyle.Complete
        Me.trgEntidade.Name = "trgEntidade"
        Me.trgEntidade.RemoveEmptyRowOnExit = True
        Me.trgEntidade.Size = New System.Drawing.Size(322, 142)
        Me.trgEntidade.TabIndex = 1
        SUGridLayout95.Columns.Add(SUGridColumn559)
        SUGridLayout95.Columns.Add(SUGridColumn560)
        SUGridColumn559.VList.Add(SUGridVListItem1217)
        SUGridColumn559.VList.Add(SUGridVListItem1218)
        SUGridColumn559.VList.Add(SUGridVListItem1219)
        SUGridColumn560.VList.Add(SUGridVListItem1220)
        SUGridColumn559.Alignment = SUControls.SUGridAlignment.suGridAlignLeft
        SUGridColumn559.ColumnType = SUControls.SUGridColumnType.suGridText
        SUGridColumn559.DataType = SUControls.SUGridColumnDataType.suGridAttribute
        SUGridColumn559.Editable = True
        SUGridColumn559.FetchAttributes = False
        SUGridColumn559.Field = ""
        SUGridColumn559.FontStyle = SUControls.SUGridFontStyle.suGridRegular
        SUGridColumn559.Header = "Código"
        SUGridColumn559.HeaderAlign = SUControls.SUGridAlignment.suGridAlignCenter
        SUGridColumn559.HeaderFontStyle = SUControls.SUGridFontStyle.suGridRegular
        SUGridColumn559.HelpButton = False
        SUGridColumn559.HelpContextID = 0
        SUGridColumn559.LeaveIfEmpty = True
        SUGridColumn559.LeaveIfZero = False
        SUGridColumn559.Length = 30
        SUGridColumn559.Mask = "#############################0"
        SUGridColumn559.Required = False
        SUGridColumn559.VListDefault = 1
        SUGridColumn559.VListType = SUControls.SUGridVListType.suVListNone
        SUGridColumn559.Visible = True
        SUGridColumn559.Width = 8
        SUGridColumn559.ZeroIsValid = True
        SUGridVListItem1217.Data = "N"
        SUGridVListItem1217.Text = "S"
        SUGridVListItem1218.Data = "O"
        SUGridVListItem1218.Text = "O"
        SUGridVListItem1219.Data = "S"
        SUGridVListItem1219.Text = "S"
        SUGridColumn560.Alignment = SUControls.SUGridAlignment.suGridAlignLeft
        SUGridColumn560.ColumnType = SUControls.SUGridColumnType.suGridText
        SUGridColumn560.DataType = SUControls.SUGridColumnDataType.suGridText
        SUGridColumn560.Editable = False
        SUGridColumn560.FetchAttributes = False
        SUGridColumn560.Field = ""
        SUGridColumn560.FontStyle = SUControls.SUGridFontStyle.suGridRegular
        SUGridColumn560.Header = "Descrição"
        SUGridColumn560.HeaderAlign = SUControls.SUGridAlignment.suGridAlignLeft
        SUGridColumn560.HeaderFontStyle = SUControls.SUGridFontStyle.suGridRegular
        SUGridColumn560.HelpButton = False
        SUGridColumn560.HelpContextID = 0
        SUGridColumn560.LeaveIfEmpty = False
        SUGridColumn560.LeaveIfZero = False
        SUGridColumn560.Length = 30
        SUGridColumn560.Mask = ""
        SUGridColumn560.Required = False
        SUGridColumn560.VListDefault = 1
        SUGridColumn560.VListType = SUControls.SUGridVListType.suVListNone
        SUGridColumn560.Visible = True
        SUGridColumn560.Width = 5
        SUGridVListItem1220.Data = "A"
        SUGridVListItem1220.Text = "A"
        '
        'cmd_C
        '
        Me.cmd_C.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_C.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_C.Location = New System.Drawing.Point(184, 383)
        Me.cmd_C.Name = "cmd_C"
        Me.cmd_C.Size = New System.Drawing.Size(89, 21)
        Me.cmd_C.TabIndex = 2
        Me.cmd_C.TabStop = False
        Me.cmd_C.Text = "&Classificação"
        '
        'cmd_Q
        '
        Me.cmd_Q.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_Q.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Q.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_Q.Location = New System.Drawing.Point(96, 383)
        Me.cmd_Q.Name = "cmd_Q"
        Me.cmd_Q.Size = New System.Drawing.Size(89, 21)
        Me.cmd_Q.TabIndex = 6
        Me.cmd_Q.TabStop = False
        Me.cmd_Q.Text = "&Quebra"
        '
        'cmd_S
        '
        Me.cmd_S.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_S.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_S.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_S.Location = New System.Drawing.Point(273, 383)
        Me.cmd_S.Name = "cmd_S"
        Me.cmd_S.Size = New System.Drawing.Size(89, 21)
        Me.cmd_S.TabIndex = 3
        Me.cmd_S.TabStop = False
        Me.cmd_S.Text = "&Seleção"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(420, 39)
        Me.sbbButtonBar.TabIndex = 4
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'label14
        '
        Me.label14.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.label14.AutoSize = False
        Me.label14.BackColor = System.Drawing.SystemColors.Control
        Me.label14.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label14.Location = New System.Drawing.Point(0, 11)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(68, 17)
        Me.label14.TabIndex = 5
        Me.label14.Text = "Organograma:"
        '
        'frmSelecionaEntidadeExterna
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(420, 230)
        Me.HelpContextID = 224000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(102, 184)
        Me.MaxButton = False
        Me.Name = "frmSelecionaEntidadeExterna"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Seleção Entidade Externa"
        Me.Controls.Add(Me.chkSomente)
        Me.Controls.Add(Me.trgEntidade)
        Me.Controls.Add(Me.cmd_C)
        Me.Controls.Add(Me.cmd_Q)
        Me.Controls.Add(Me.cmd_S)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.label14)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgEntidade.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#Region "Windows Form Designer generated code "

    Public WithEvents chkSomente As SUControls.SUCheckBox
    Public WithEvents trgEntidade As SUControls.SUGrid
    Public WithEvents cmd_C As SUControls.SUCommandButton
    Public WithEvents cmd_Q As SUControls.SUCommandButton
    Public WithEvents cmd_S As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents label14 As SUControls.SULabel
#End Region
End Class
