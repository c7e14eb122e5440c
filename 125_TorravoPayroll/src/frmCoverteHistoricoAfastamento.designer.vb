<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCoverteHistoricoAfastamento
    Inherits Torravo.Payroll.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCoverteHistoricoAfastamento))
        Dim UltraGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim UltraGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim UltraGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.cmdCancela = New SUControls.SUCommandButton
        Me.cmdOK = New SUControls.SUCommandButton
        Me.trgAfastamentos = New SUControls.SUGrid
        Me.Panel3D1 = New SUControls.SUPictureBox
        Me.Label6 = New SUControls.SULabel
        Me.TrueGrid1 = New SUControls.SUGrid
        Me.SSPanel1 = New SUControls.SUPictureBox
        Me.Shape1 = New SUControls.SUShape
        Me.Label4 = New SUControls.SULabel
        Me.Shape2 = New SUControls.SUShape
        Me.Label2 = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        CType(Me.trgAfastamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgAfastamentos.SuspendLayout()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D1.SuspendLayout()
        CType(Me.TrueGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TrueGrid1.SuspendLayout()
        CType(Me.SSPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSPanel1.SuspendLayout()
        CType(Me.Shape1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Shape2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(347, 361)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(157, 33)
        Me.cmdCancela.TabIndex = 1
        Me.cmdCancela.Text = "&Cancela"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(53, 361)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(157, 33)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "&OK"
        '
        'trgAfastamentos
        '
        Me.trgAfastamentos.Editable = True
        Me.trgAfastamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAfastamentos.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgAfastamentos.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgAfastamentos.HelpContextID = 112556
        Me.trgAfastamentos.Layouts.Add(UltraGridLayout1)
        Me.trgAfastamentos.LineInsertType = SUControls.SUGridLineInsertType.No
        Me.trgAfastamentos.Location = New System.Drawing.Point(10, 31)
        Me.trgAfastamentos.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgAfastamentos.Name = "trgAfastamentos"
        Me.trgAfastamentos.Size = New System.Drawing.Size(554, 178)
        Me.trgAfastamentos.TabIndex = 0
        Me.trgAfastamentos.Tag = "1"
        UltraGridLayout1.Columns.Add(UltraGridColumn1)
        UltraGridLayout1.Columns.Add(UltraGridColumn2)
        UltraGridLayout1.Columns.Add(UltraGridColumn3)
        UltraGridLayout1.Columns.Add(UltraGridColumn4)
        UltraGridLayout1.Columns.Add(UltraGridColumn5)
        UltraGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        UltraGridColumn1.ColumnType = SUControls.SUGridColumnType.Text
        UltraGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        UltraGridColumn1.Editable = True
        UltraGridColumn1.FetchAttributes = False
        UltraGridColumn1.Field = "cdAfastamento"
        UltraGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn1.Header = "Código"
        UltraGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        UltraGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn1.HelpButton = False
        UltraGridColumn1.HelpContextID = 0
        UltraGridColumn1.LeaveIfEmpty = True
        UltraGridColumn1.LeaveIfZero = True
        UltraGridColumn1.Length = 4
        UltraGridColumn1.Mask = "##"
        UltraGridColumn1.Required = False
        UltraGridColumn1.ToolTipText = "Informe o código do afastamento previdência (ex: Afastamento após 15 dias)"
        UltraGridColumn1.ToolTipType = SUControls.SUGridToolTipType.Standard
        UltraGridColumn1.VListType = SUControls.SUGridVListType.Left
        UltraGridColumn1.Visible = True
        UltraGridColumn1.Width = 6
        UltraGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        UltraGridColumn2.ColumnType = SUControls.SUGridColumnType.Text
        UltraGridColumn2.DataType = SUControls.SUGridColumnDataType.[String]
        UltraGridColumn2.Editable = False
        UltraGridColumn2.FetchAttributes = False
        UltraGridColumn2.Field = "dsAfastamento"
        UltraGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn2.Header = "Descrição"
        UltraGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        UltraGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn2.HelpButton = False
        UltraGridColumn2.HelpContextID = 0
        UltraGridColumn2.LeaveIfEmpty = False
        UltraGridColumn2.LeaveIfZero = False
        UltraGridColumn2.Length = 30
        UltraGridColumn2.Mask = ""
        UltraGridColumn2.Required = False
        UltraGridColumn2.ToolTipType = SUControls.SUGridToolTipType.Standard
        UltraGridColumn2.VListType = SUControls.SUGridVListType.Left
        UltraGridColumn2.Visible = True
        UltraGridColumn2.Width = 35
        UltraGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        UltraGridColumn3.ColumnType = SUControls.SUGridColumnType.Text
        UltraGridColumn3.DataType = SUControls.SUGridColumnDataType.Integer
        UltraGridColumn3.Editable = True
        UltraGridColumn3.FetchAttributes = False
        UltraGridColumn3.Field = "nrDias"
        UltraGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn3.Header = "Nr.Dias"
        UltraGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        UltraGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn3.HelpButton = False
        UltraGridColumn3.HelpContextID = 0
        UltraGridColumn3.LeaveIfEmpty = False
        UltraGridColumn3.LeaveIfZero = False
        UltraGridColumn3.Length = 1
        UltraGridColumn3.Mask = "####"
        UltraGridColumn3.Required = False
        UltraGridColumn3.ToolTipText = "Informe o número de dias da parte empresa (ex: 15 dias)"
        UltraGridColumn3.ToolTipType = SUControls.SUGridToolTipType.Standard
        UltraGridColumn3.VListType = SUControls.SUGridVListType.Left
        UltraGridColumn3.Visible = True
        UltraGridColumn3.Width = 7
        UltraGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        UltraGridColumn4.ColumnType = SUControls.SUGridColumnType.Text
        UltraGridColumn4.DataType = SUControls.SUGridColumnDataType.Integer
        UltraGridColumn4.Editable = True
        UltraGridColumn4.FetchAttributes = False
        UltraGridColumn4.Field = "cdAfastamento15Dias"
        UltraGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn4.Header = "Código"
        UltraGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Center
        UltraGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn4.HelpButton = False
        UltraGridColumn4.HelpContextID = 0
        UltraGridColumn4.LeaveIfEmpty = True
        UltraGridColumn4.LeaveIfZero = True
        UltraGridColumn4.Length = 1
        UltraGridColumn4.Mask = "##"
        UltraGridColumn4.Required = False
        UltraGridColumn4.ToolTipText = "Informe o código do afastamento parte empresa (ex: Afastamento até 15 dias)"
        UltraGridColumn4.ToolTipType = SUControls.SUGridToolTipType.Standard
        UltraGridColumn4.VListType = SUControls.SUGridVListType.Left
        UltraGridColumn4.Visible = True
        UltraGridColumn4.Width = 6
        UltraGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        UltraGridColumn5.ColumnType = SUControls.SUGridColumnType.Text
        UltraGridColumn5.DataType = SUControls.SUGridColumnDataType.[String]
        UltraGridColumn5.Editable = False
        UltraGridColumn5.FetchAttributes = False
        UltraGridColumn5.Field = "dsAfastamento15Dias"
        UltraGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn5.Header = "Descrição"
        UltraGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
        UltraGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn5.HelpButton = False
        UltraGridColumn5.HelpContextID = 0
        UltraGridColumn5.LeaveIfEmpty = False
        UltraGridColumn5.LeaveIfZero = False
        UltraGridColumn5.Length = 30
        UltraGridColumn5.Mask = "&&&&&"
        UltraGridColumn5.Required = False
        UltraGridColumn5.ToolTipType = SUControls.SUGridToolTipType.Standard
        UltraGridColumn5.VListType = SUControls.SUGridVListType.Left
        UltraGridColumn5.Visible = True
        UltraGridColumn5.Width = 35
        '
        'Panel3D1
        '
        Me.Panel3D1.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Panel3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3D1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.Panel3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1.Location = New System.Drawing.Point(60, 529)
        Me.Panel3D1.Name = "Panel3D1"
        Me.Panel3D1.Size = New System.Drawing.Size(447, 35)
        Me.Panel3D1.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = False
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(11, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(427, 33)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "A partir da versão 508.02.00 o ""Motivo Afastamento"" vai permitir parametrização " & _
            "das condições de afastamento por faixa de dias De/Até."
        '
        'TrueGrid1
        '
        Me.TrueGrid1.Editable = True
        Me.TrueGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrueGrid1.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.TrueGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.TrueGrid1.HelpContextID = 112556
        Me.TrueGrid1.Layouts.Add(UltraGridLayout2)
        Me.TrueGrid1.LineInsertType = SUControls.SUGridLineInsertType.No
        Me.TrueGrid1.Location = New System.Drawing.Point(10, 16)
        Me.TrueGrid1.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.TrueGrid1.Name = "TrueGrid1"
        Me.TrueGrid1.Size = New System.Drawing.Size(554, 52)
        Me.TrueGrid1.TabIndex = 5
        Me.TrueGrid1.Tag = "1"
        UltraGridLayout2.Columns.Add(UltraGridColumn6)
        UltraGridLayout2.Columns.Add(UltraGridColumn7)
        UltraGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        UltraGridColumn6.ColumnType = SUControls.SUGridColumnType.Text
        UltraGridColumn6.DataType = SUControls.SUGridColumnDataType.Integer
        UltraGridColumn6.Editable = True
        UltraGridColumn6.FetchAttributes = False
        UltraGridColumn6.Field = ""
        UltraGridColumn6.FontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn6.Header = "Afastamento Previdência (após 15 dias)"
        UltraGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        UltraGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn6.HelpButton = False
        UltraGridColumn6.HelpContextID = 0
        UltraGridColumn6.LeaveIfEmpty = True
        UltraGridColumn6.LeaveIfZero = True
        UltraGridColumn6.Length = 4
        UltraGridColumn6.Mask = "##"
        UltraGridColumn6.Required = False
        UltraGridColumn6.ToolTipText = "Código do afastamento."
        UltraGridColumn6.ToolTipType = SUControls.SUGridToolTipType.Standard
        UltraGridColumn6.VListType = SUControls.SUGridVListType.Left
        UltraGridColumn6.Visible = True
        UltraGridColumn6.Width = 42
        UltraGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        UltraGridColumn7.ColumnType = SUControls.SUGridColumnType.Text
        UltraGridColumn7.DataType = SUControls.SUGridColumnDataType.[String]
        UltraGridColumn7.Editable = False
        UltraGridColumn7.FetchAttributes = False
        UltraGridColumn7.Field = ""
        UltraGridColumn7.FontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn7.Header = "Afastamento empresa (até 15 dias)"
        UltraGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        UltraGridColumn7.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        UltraGridColumn7.HelpButton = False
        UltraGridColumn7.HelpContextID = 0
        UltraGridColumn7.LeaveIfEmpty = False
        UltraGridColumn7.LeaveIfZero = False
        UltraGridColumn7.Length = 30
        UltraGridColumn7.Mask = "&&&&&"
        UltraGridColumn7.Required = False
        UltraGridColumn7.VListType = SUControls.SUGridVListType.Left
        UltraGridColumn7.Visible = True
        UltraGridColumn7.Width = 35
        '
        'SSPanel1
        '
        Me.SSPanel1.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.SSPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.SSPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.SSPanel1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.SSPanel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSPanel1.Location = New System.Drawing.Point(10, 216)
        Me.SSPanel1.Name = "SSPanel1"
        Me.SSPanel1.Size = New System.Drawing.Size(554, 137)
        Me.SSPanel1.TabIndex = 6
        '
        'Shape1
        '
        Me.Shape1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Shape1.BackStyle = VBLibrary.VB6BackStyleConstants.vbOpaque
        Me.Shape1.Container = Me.SSPanel1
        Me.Shape1.Height = 105.0!
        Me.Shape1.Left = 885.0!
        Me.Shape1.Name = "Shape1"
        Me.Shape1.Name6 = "Shape1"
        Me.Shape1.ParentForm = Me
        Me.Shape1.Shape = VBLibrary.VBRUN.ShapeConstants.vbShapeCircle
        Me.Shape1.Top = 1575.0!
        Me.Shape1.Width = 75.0!
        '
        'Label4
        '
        Me.Label4.AutoSize = False
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(80, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(403, 33)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Para ""Afastamentos Parte Empresa"" (ex: até 15 dias), com sobreposição de datas por " & _
            "motivo da redução início afastamento parte previdência, serão excluídos."
        '
        'Shape2
        '
        Me.Shape2.BackColor = System.Drawing.SystemColors.WindowText
        Me.Shape2.BackStyle = VBLibrary.VB6BackStyleConstants.vbOpaque
        Me.Shape2.Container = Me.SSPanel1
        Me.Shape2.Height = 105.0!
        Me.Shape2.Left = 885.0!
        Me.Shape2.Name = "Shape2"
        Me.Shape2.Name6 = "Shape2"
        Me.Shape2.ParentForm = Me
        Me.Shape2.Shape = VBLibrary.VBRUN.ShapeConstants.vbShapeCircle
        Me.Shape2.Top = 1095.0!
        Me.Shape2.Width = 75.0!
        '
        'Label2
        '
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(80, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(403, 33)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Para ""Afastamentos Parte Previdência"" (ex: após 15 dias), a data início será redu" & _
            "zida conforme número de dias parte empresa."
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(528, 33)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Com referência nas informações da parametrização acima, o movimento afastamento " & _
            "atual e histórico serão convertidos conforme segue:"
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(11, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(534, 33)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "A partir da versão 508.02.00 o ""Motivo Afastamento"" vai permitir parametrização " & _
            "das condições de afastamento por faixa de dias De/Até."
        '
        'frmCoverteHistoricoAfastamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedDialog
        Me.ClientSize = New System.Drawing.Size(573, 403)
        Me.ControlBox = False
        Me.HelpContextID = 99740
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(209, 126)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmCoverteHistoricoAfastamento"
        Me.ShowInTaskbar = False
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.Manual
        Me.Text = "Conversão Histórico Afastamento"
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.trgAfastamentos)
        Me.Controls.Add(Me.Panel3D1)
        Me.Panel3D1.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TrueGrid1)
        Me.Controls.Add(Me.SSPanel1)
        Me.SSPanel1.Controls.Add(Me.Label4)
        Me.SSPanel1.Controls.Add(Me.Label2)
        Me.SSPanel1.Controls.Add(Me.Label1)
        Me.SSPanel1.Controls.Add(Me.Label3)
        CType(Me.trgAfastamentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgAfastamentos.ResumeLayout(False)
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D1.ResumeLayout(False)
        CType(Me.TrueGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TrueGrid1.ResumeLayout(False)
        CType(Me.SSPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSPanel1.ResumeLayout(False)
        CType(Me.Shape1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Shape2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents trgAfastamentos As SUControls.SUGrid
    Public WithEvents Panel3D1 As SUControls.SUPictureBox
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents TrueGrid1 As SUControls.SUGrid
    Public WithEvents SSPanel1 As SUControls.SUPictureBox
    Public WithEvents Shape1 As SUControls.SUShape
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Shape2 As SUControls.SUShape
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
End Class
