<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovimentoEscala
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ' Initializing
        Me.ObjectIsInitializing = True

        ' Initialize the components
        InitializeComponent()

        ' Initializing
        Me.ObjectIsInitializing = False

    End Sub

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
        Dim sug1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim sug2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sug8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sug9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sug10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sug14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sug21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sug22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sug3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sug11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sug12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sug4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sug13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sug15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sug7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sug5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sug6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sug16 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.trgMovimentoEscala = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimentoEscala, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(320, 79)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = 1
        Me.CmdBotaoConsultaEspecifica.TabIndex = 13
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.ssmskDTypeNumeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(236, 79)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.ssmskScrollbarHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(67, 51)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(427, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(58, 79)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'trgMovimentoEscala
        '
        Me.trgMovimentoEscala.AutoRedraw = True
        Me.trgMovimentoEscala.Editable = True
        Me.trgMovimentoEscala.FillStyle = 0
        Me.trgMovimentoEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimentoEscala.KeyPreview = True
        sug2.DataType = SUControls.SUGridColumnDataType.ssgrdDate
        sug2.Editable = True
        sug2.Header = "Data Início"
        sug2.LeaveIfEmpty = True
        sug2.LeaveIfZero = True
        sug2.Length = 10
        sug2.Mask = "DD/MM/YYYY"
        sug2.Required = True
        sug2.Scrollbar = SUControls.SUGridScrollBar.ssgrdSBNone
        sug8.Data = "D"
        sug8.Text = "N"
        sug9.Data = "O"
        sug9.Text = "O"
        sug10.Data = "S"
        sug10.Text = "S"
        sug2.VList.Add(sug8)
        sug2.VList.Add(sug9)
        sug2.VList.Add(sug10)
        sug2.VListDefault = 1
        sug2.VListStyle = 0
        sug2.Width = 14
        sug2.ZeroIsValid = False
        sug14.DataType = SUControls.SUGridColumnDataType.ssgrdDate
        sug14.Editable = True
        sug14.Header = "Data Fim"
        sug14.Length = 10
        sug14.Mask = "DD/MM/YYYY"
        sug14.Required = True
        sug14.Scrollbar = SUControls.SUGridScrollBar.ssgrdSBNone
        sug21.Data = "D"
        sug21.Text = "N"
        sug22.Data = "O"
        sug22.Text = "O"
        sug14.VList.Add(sug21)
        sug14.VList.Add(sug22)
        sug14.VListDefault = 1
        sug14.VListStyle = 0
        sug14.Width = 14
        sug14.ZeroIsValid = False
        sug3.DataType = SUControls.SUGridColumnDataType.ssgrdNumeric
        sug3.Editable = True
        sug3.Header = "Escala"
        sug3.Length = 3
        sug3.Mask = "##0"
        sug3.Required = True
        sug3.Scrollbar = SUControls.SUGridScrollBar.ssgrdSBNone
        sug11.Data = "N"
        sug11.Text = "N 4"
        sug12.Data = "O"
        sug12.Text = "O"
        sug3.VList.Add(sug11)
        sug3.VList.Add(sug12)
        sug3.VListDefault = 1
        sug3.VListStyle = 0
        sug3.Width = 8
        sug3.ZeroIsValid = False
        sug4.Alignment = SUControls.SUGridAlignment.ssgrdAlignLeftTop
        sug4.Header = "Descrição"
        sug4.HeaderAlign = SUControls.SUGridAlignment.ssgrdAlignLeftTop
        sug4.Length = 30
        sug4.Required = True
        sug4.Scrollbar = SUControls.SUGridScrollBar.ssgrdSBNone
        sug13.Data = "A"
        sug13.Text = "S"
        sug15.Data = "O"
        sug15.Text = "O"
        sug4.VList.Add(sug13)
        sug4.VList.Add(sug15)
        sug4.VListDefault = 1
        sug4.VListStyle = 0
        sug4.Width = 30
        sug4.ZeroIsValid = False
        sug1.Columns.Add(sug2)
        sug1.Columns.Add(sug14)
        sug1.Columns.Add(sug3)
        sug1.Columns.Add(sug4)
        Me.trgMovimentoEscala.Layouts.Add(sug1)
        Me.trgMovimentoEscala.LineInsertType = SUControls.SUGridLineInsertType.sulinsDown
        Me.trgMovimentoEscala.Location = New System.Drawing.Point(7, 124)
        Me.trgMovimentoEscala.Name = "trgMovimentoEscala"
        Me.trgMovimentoEscala.RemoveEmptyRowOnExit = True
        Me.trgMovimentoEscala.Size = New System.Drawing.Size(550, 178)
        Me.trgMovimentoEscala.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sug7.AccessKey = "G"
        sug7.Default = True
        sug7.Enabled = False
        sug7.Text = "Grava"
        sug5.AccessKey = "E"
        sug5.CausesValidation = False
        sug5.Default = True
        sug5.Enabled = False
        sug5.Text = "Exclui"
        sug6.AccessKey = "I"
        sug6.Default = True
        sug6.Text = "Imprime"
        sug16.AccessKey = "L"
        sug16.CausesValidation = False
        sug16.Default = True
        sug16.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sug7)
        Me.sbbButtonBar.Buttons.Add(sug5)
        Me.sbbButtonBar.Buttons.Add(sug6)
        Me.sbbButtonBar.Buttons.Add(sug16)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(563, 39)
        Me.sbbButtonBar.TabIndex = 11
        '
        'frmMovimentoEscala
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(563, 311)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.trgMovimentoEscala)
        Me.HelpContextID = 99470
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(62, 134)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMovimentoEscala"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Movimento Escala"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimentoEscala, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents trgMovimentoEscala As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
