<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFaixaParticipacao
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False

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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFaixaParticipacao))
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdPrimeiroFaixaCalculo = New SUControls.SUFocusButton()
        Me.cmdProximoFaixaCalculo = New SUControls.SUFocusButton()
        Me.cmdFaixaCalculoAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimoFaixaCalculo = New SUControls.SUFocusButton()
        Me.grdFaixa = New SUControls.SUGrid()
        Me.mskcdPlano = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsPlano = New SUControls.SULabel()
        CType(Me.grdFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grdFaixa.SuspendLayout()
        CType(Me.mskcdPlano, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdPrimeiroFaixaCalculo
        '
        Me.cmdPrimeiroFaixaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroFaixaCalculo.HelpContextID = 99308
        Me.cmdPrimeiroFaixaCalculo.Location = New System.Drawing.Point(117, 42)
        Me.cmdPrimeiroFaixaCalculo.Name = "cmdPrimeiroFaixaCalculo"
        Me.cmdPrimeiroFaixaCalculo.Picture = CType(resources.GetObject("cmdPrimeiroFaixaCalculo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroFaixaCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroFaixaCalculo.TabIndex = 6
        Me.cmdPrimeiroFaixaCalculo.TabStop = False
        '
        'cmdProximoFaixaCalculo
        '
        Me.cmdProximoFaixaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoFaixaCalculo.HelpContextID = 99307
        Me.cmdProximoFaixaCalculo.Location = New System.Drawing.Point(150, 42)
        Me.cmdProximoFaixaCalculo.Name = "cmdProximoFaixaCalculo"
        Me.cmdProximoFaixaCalculo.Picture = CType(resources.GetObject("cmdProximoFaixaCalculo.Picture"), System.Drawing.Image)
        Me.cmdProximoFaixaCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoFaixaCalculo.TabIndex = 5
        Me.cmdProximoFaixaCalculo.TabStop = False
        '
        'cmdFaixaCalculoAnterior
        '
        Me.cmdFaixaCalculoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFaixaCalculoAnterior.HelpContextID = 99306
        Me.cmdFaixaCalculoAnterior.Location = New System.Drawing.Point(133, 42)
        Me.cmdFaixaCalculoAnterior.Name = "cmdFaixaCalculoAnterior"
        Me.cmdFaixaCalculoAnterior.Picture = CType(resources.GetObject("cmdFaixaCalculoAnterior.Picture"), System.Drawing.Image)
        Me.cmdFaixaCalculoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFaixaCalculoAnterior.TabIndex = 4
        Me.cmdFaixaCalculoAnterior.TabStop = False
        '
        'cmdUltimoFaixaCalculo
        '
        Me.cmdUltimoFaixaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoFaixaCalculo.HelpContextID = 99305
        Me.cmdUltimoFaixaCalculo.Location = New System.Drawing.Point(166, 42)
        Me.cmdUltimoFaixaCalculo.Name = "cmdUltimoFaixaCalculo"
        Me.cmdUltimoFaixaCalculo.Picture = CType(resources.GetObject("cmdUltimoFaixaCalculo.Picture"), System.Drawing.Image)
        Me.cmdUltimoFaixaCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoFaixaCalculo.TabIndex = 3
        Me.cmdUltimoFaixaCalculo.TabStop = False
        '
        'grdFaixa
        '
        Me.grdFaixa.Editable = True
        Me.grdFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdFaixa.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.grdFaixa.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdFaixa.Layouts.Add(GridLayout1)
        Me.grdFaixa.Location = New System.Drawing.Point(8, 72)
        Me.grdFaixa.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRow
        Me.grdFaixa.Name = "grdFaixa"
        Me.grdFaixa.SelectedBackColor = System.Drawing.SystemColors.Info
        Me.grdFaixa.SelectedForeColor = System.Drawing.SystemColors.ControlText
        Me.grdFaixa.Size = New System.Drawing.Size(401, 142)
        Me.grdFaixa.TabIndex = 2
        Me.grdFaixa.UserLayout = False
        GridLayout1.Columns.Add(SUGridColumn1)
        GridLayout1.Columns.Add(SUGridColumn2)
        GridLayout1.Columns.Add(SUGridColumn3)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.RightAlign
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Decimal
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "De"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "########0.00"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.RightAlign
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Decimal
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Até"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "########0.00"
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.None
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 15
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.RightAlign
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Decimal
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "Valor"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "########0.00"
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.None
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 15
        '
        'mskcdPlano
        '
        Me.mskcdPlano.Caption = "Plano:"
        Me.mskcdPlano.ConsiderNullAsZero = False
        Me.mskcdPlano.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdPlano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPlano.HelpButton = True
        Me.mskcdPlano.HelpContextID = 99314
        Me.mskcdPlano.Location = New System.Drawing.Point(17, 42)
        Me.mskcdPlano.Mask = "##0"
        Me.mskcdPlano.MaxLength = 4
        Me.mskcdPlano.Name = "mskcdPlano"
        Me.mskcdPlano.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdPlano.Size = New System.Drawing.Size(100, 19)
        Me.mskcdPlano.TabIndex = 0
        Me.mskcdPlano.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(412, 39)
        Me.sbbButtonBar.TabIndex = 1
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'lbldsPlano
        '
        Me.lbldsPlano.AutoSize = False
        Me.lbldsPlano.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsPlano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsPlano.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsPlano.Location = New System.Drawing.Point(192, 45)
        Me.lbldsPlano.Name = "lbldsPlano"
        Me.lbldsPlano.Size = New System.Drawing.Size(209, 17)
        Me.lbldsPlano.TabIndex = 7
        '
        'frmFaixaParticipacao
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(412, 218)
        Me.HelpContextID = 99300
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(71, 95)
        Me.MaxButton = False
        Me.Name = "frmFaixaParticipacao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuTabelasF"
        Me.Text = "Faixa de Participação da Empresa"
        Me.Controls.Add(Me.cmdPrimeiroFaixaCalculo)
        Me.Controls.Add(Me.cmdProximoFaixaCalculo)
        Me.Controls.Add(Me.cmdFaixaCalculoAnterior)
        Me.Controls.Add(Me.cmdUltimoFaixaCalculo)
        Me.Controls.Add(Me.grdFaixa)
        Me.Controls.Add(Me.mskcdPlano)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lbldsPlano)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.grdFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grdFaixa.ResumeLayout(False)
        CType(Me.mskcdPlano, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdPrimeiroFaixaCalculo As SUControls.SUFocusButton
    Public WithEvents cmdProximoFaixaCalculo As SUControls.SUFocusButton
    Public WithEvents cmdFaixaCalculoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimoFaixaCalculo As SUControls.SUFocusButton
    Public WithEvents grdFaixa As SUControls.SUGrid
    Public WithEvents mskcdPlano As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsPlano As SUControls.SULabel
End Class
