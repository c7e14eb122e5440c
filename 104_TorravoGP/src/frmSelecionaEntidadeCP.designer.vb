<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecionaEntidadeCP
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

    Public label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents chkSomente As SUControls.SUCheckBox
    Public WithEvents trgEntidade As SUControls.SUGrid
    Public WithEvents cmd_C As SUControls.SUCommandButton
    Public WithEvents cmd_Q As SUControls.SUCommandButton
    Public WithEvents cmd_S As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents label1_004 As SUControls.SULabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'Required by the Windows Form Designer
        InitializeComponent()
        Me.label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(Me.label1_004)

        Me.ObjectIsInitializing = False
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelecionaEntidadeCP))
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkSomente = New SUControls.SUCheckBox
        Me.trgEntidade = New SUControls.SUGrid
        Me.cmd_C = New SUControls.SUCommandButton
        Me.cmd_Q = New SUControls.SUCommandButton
        Me.cmd_S = New SUControls.SUCommandButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.label1_004 = New SUControls.SULabel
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
        Me.chkSomente.Text = "So&mente Entidade"
        '
        'trgEntidade
        '
        Me.trgEntidade.Editable = True
        Me.trgEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEntidade.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgEntidade.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgEntidade.Layouts.Add(SUGridLayout3)
        Me.trgEntidade.LineInsertType = SUControls.SUGridLineInsertType.Back
        Me.trgEntidade.Location = New System.Drawing.Point(40, 79)
        Me.trgEntidade.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightCellOnly
        Me.trgEntidade.Name = "trgEntidade"
        Me.trgEntidade.Size = New System.Drawing.Size(322, 142)
        Me.trgEntidade.TabIndex = 1
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.ValueList
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.[String]
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.Header = "Código"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "#####"
        SUGridColumn5.Required = True
        SUGridVListItem7.Data = "N"
        SUGridVListItem7.Text = "S"
        SUGridVListItem8.Data = "O"
        SUGridVListItem8.Text = "O"
        SUGridVListItem9.Data = "S"
        SUGridVListItem9.Text = "S"
        SUGridColumn5.VList.Add(SUGridVListItem7)
        SUGridColumn5.VList.Add(SUGridVListItem8)
        SUGridColumn5.VList.Add(SUGridVListItem9)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListType = SUControls.SUGridVListType.Fixed
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 8
        SUGridLayout3.Columns.Add(SUGridColumn5)
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.ValueList
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn6.Editable = False
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = ""
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.HelpButton = False
        SUGridColumn6.HelpContextID = 0
        SUGridColumn6.LeaveIfEmpty = False
        SUGridColumn6.LeaveIfZero = False
        SUGridColumn6.Length = 30
        SUGridColumn6.Mask = ""
        SUGridColumn6.Required = False
        SUGridVListItem10.Data = "A"
        SUGridVListItem10.Text = "A"
        SUGridColumn6.VList.Add(SUGridVListItem10)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListType = SUControls.SUGridVListType.Fixed
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 5
        SUGridLayout3.Columns.Add(SUGridColumn6)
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
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.VBAlignTop
        SUButtonBarButton6.AccessKey = "G"
        SUButtonBarButton6.CausesValidation = True
        SUButtonBarButton6.[Default] = True
        SUButtonBarButton6.Enabled = True
        SUButtonBarButton6.Name = "sbbButtonBar_B01"
        SUButtonBarButton6.SeparatorAfter = False
        SUButtonBarButton6.Tag = ""
        SUButtonBarButton6.Text = "Grava"
        SUButtonBarButton6.Visible = True
        SUButtonBarButton7.AccessKey = "L"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.[Default] = True
        SUButtonBarButton7.Enabled = True
        SUButtonBarButton7.Name = "sbbButtonBar_B02"
        SUButtonBarButton7.SeparatorAfter = False
        SUButtonBarButton7.Tag = ""
        SUButtonBarButton7.Text = "Limpa"
        SUButtonBarButton7.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(420, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'label1_004
        '
        Me.label1_004.Alignment = VBLibrary.VBRUN.AlignmentConstants.VBRightJustify
        Me.label1_004.AutoSize = False
        Me.label1_004.BackColor = System.Drawing.SystemColors.Control
        Me.label1_004.BackStyle = VBLibrary.VB6BackStyleConstants.TransparentBackStyle
        Me.label1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1_004.Location = New System.Drawing.Point(0, 11)
        Me.label1_004.Name = "label1_004"
        Me.label1_004.Size = New System.Drawing.Size(68, 17)
        Me.label1_004.TabIndex = 5
        Me.label1_004.Text = "Organograma:"
        '
        'frmSelecionaEntidadeCP
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.VBFixedSingle
        Me.ClientSize = New System.Drawing.Size(420, 230)
        Me.HelpContextID = 224000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(419, 94)
        Me.MaxButton = False
        Me.Name = "frmSelecionaEntidadeCP"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.VBStartUpManual
        Me.Text = "Seleção da Entidade Externa CP"
        Me.Controls.Add(Me.chkSomente)
        Me.Controls.Add(Me.trgEntidade)
        Me.Controls.Add(Me.cmd_C)
        Me.Controls.Add(Me.cmd_Q)
        Me.Controls.Add(Me.cmd_S)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.label1_004)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgEntidade.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
