<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPermissaoLotacao
    Inherits frmBase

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

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPermissaoLotacao))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem76 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem77 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem78 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem79 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem80 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem81 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem82 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem83 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskCdUsuario = New SUControls.SUMask()
        Me.cmdPrimeiroUsuario = New SUControls.SUFocusButton()
        Me.cmdProximoUsuario = New SUControls.SUFocusButton()
        Me.cmdUsuarioAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimoUsuario = New SUControls.SUFocusButton()
        Me.trgLotacao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1_002 = New SUControls.SULabel()
        Me.lblNmUsuario = New SUControls.SULabel()
        CType(Me.mskCdUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgLotacao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskCdUsuario
        '
        Me.mskCdUsuario.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdUsuario.ConsiderNullAsZero = False
        Me.mskCdUsuario.DataType = SUControls.SUMaskDataType.Numericos
        Me.mskCdUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUsuario.HelpButton = True
        Me.mskCdUsuario.Location = New System.Drawing.Point(118, 46)
        Me.mskCdUsuario.Mask = "##0"
        Me.mskCdUsuario.Name = "mskCdUsuario"
        Me.mskCdUsuario.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskCdUsuario.Size = New System.Drawing.Size(50, 19)
        Me.mskCdUsuario.TabIndex = 0
        Me.mskCdUsuario.Text = ""
        '
        'cmdPrimeiroUsuario
        '
        Me.cmdPrimeiroUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroUsuario.Location = New System.Drawing.Point(168, 46)
        Me.cmdPrimeiroUsuario.Name = "cmdPrimeiroUsuario"
        Me.cmdPrimeiroUsuario.Picture = CType(resources.GetObject("cmdPrimeiroUsuario.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroUsuario.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroUsuario.TabIndex = 2
        Me.cmdPrimeiroUsuario.TabStop = False
        '
        'cmdProximoUsuario
        '
        Me.cmdProximoUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoUsuario.Location = New System.Drawing.Point(201, 46)
        Me.cmdProximoUsuario.Name = "cmdProximoUsuario"
        Me.cmdProximoUsuario.Picture = CType(resources.GetObject("cmdProximoUsuario.Picture"), System.Drawing.Image)
        Me.cmdProximoUsuario.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoUsuario.TabIndex = 3
        Me.cmdProximoUsuario.TabStop = False
        '
        'cmdUsuarioAnterior
        '
        Me.cmdUsuarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUsuarioAnterior.Location = New System.Drawing.Point(185, 46)
        Me.cmdUsuarioAnterior.Name = "cmdUsuarioAnterior"
        Me.cmdUsuarioAnterior.Picture = CType(resources.GetObject("cmdUsuarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdUsuarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdUsuarioAnterior.TabIndex = 4
        Me.cmdUsuarioAnterior.TabStop = False
        '
        'cmdUltimoUsuario
        '
        Me.cmdUltimoUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoUsuario.Location = New System.Drawing.Point(218, 46)
        Me.cmdUltimoUsuario.Name = "cmdUltimoUsuario"
        Me.cmdUltimoUsuario.Picture = CType(resources.GetObject("cmdUltimoUsuario.Picture"), System.Drawing.Image)
        Me.cmdUltimoUsuario.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoUsuario.TabIndex = 5
        Me.cmdUltimoUsuario.TabStop = False
        '
        'trgLotacao
        '
        Me.trgLotacao.Editable = True
        Me.trgLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLotacao.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgLotacao.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgLotacao.Layouts.Add(SUGridLayout1)
        Me.trgLotacao.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgLotacao.Location = New System.Drawing.Point(2, 81)
        Me.trgLotacao.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgLotacao.Name = "trgLotacao"
        Me.trgLotacao.RemoveEmptyRowOnExit = True
        Me.trgLotacao.Size = New System.Drawing.Size(754, 484)
        Me.trgLotacao.TabIndex = 1
        SUGridLayout1.Columns.Add(SUGridColumn30)
        SUGridLayout1.Columns.Add(SUGridColumn31)
        SUGridLayout1.Columns.Add(SUGridColumn32)
        SUGridLayout1.Columns.Add(SUGridColumn33)
        SUGridLayout1.Columns.Add(SUGridColumn34)
        SUGridColumn30.VList.Add(SUGridVListItem76)
        SUGridColumn30.VList.Add(SUGridVListItem77)
        SUGridColumn30.VList.Add(SUGridVListItem78)
        SUGridColumn31.VList.Add(SUGridVListItem79)
        SUGridColumn31.VList.Add(SUGridVListItem80)
        SUGridColumn32.VList.Add(SUGridVListItem81)
        SUGridColumn32.VList.Add(SUGridVListItem82)
        SUGridColumn33.VList.Add(SUGridVListItem83)
        SUGridColumn30.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn30.ColumnType = SUControls.SUGridColumnType.Texto
        SUGridColumn30.DataType = SUControls.SUGridColumnDataType.AlfaNumerico
        SUGridColumn30.Editable = False
        SUGridColumn30.FetchAttributes = False
        SUGridColumn30.Field = ""
        SUGridColumn30.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn30.Header = "Lotação"
        SUGridColumn30.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn30.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn30.HelpButton = False
        SUGridColumn30.HelpContextID = 0
        SUGridColumn30.LeaveIfEmpty = True
        SUGridColumn30.LeaveIfZero = True
        SUGridColumn30.Length = 50
        SUGridColumn30.Mask = ""
        SUGridColumn30.Required = True
        SUGridColumn30.VListDefault = 1
        SUGridColumn30.VListType = SUControls.SUGridVListType.Value
        SUGridColumn30.Visible = True
        SUGridColumn30.Width = 28
        SUGridVListItem76.Data = "N"
        SUGridVListItem76.Text = "S"
        SUGridVListItem77.Data = "O"
        SUGridVListItem77.Text = "O"
        SUGridVListItem78.Data = "S"
        SUGridVListItem78.Text = "S"
        SUGridColumn31.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn31.ColumnType = SUControls.SUGridColumnType.Texto
        SUGridColumn31.DataType = SUControls.SUGridColumnDataType.AlfaNumerico
        SUGridColumn31.Editable = False
        SUGridColumn31.FetchAttributes = False
        SUGridColumn31.Field = ""
        SUGridColumn31.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn31.Header = "Nome"
        SUGridColumn31.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn31.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn31.HelpButton = False
        SUGridColumn31.HelpContextID = 0
        SUGridColumn31.LeaveIfEmpty = False
        SUGridColumn31.LeaveIfZero = False
        SUGridColumn31.Length = 30
        SUGridColumn31.Mask = ""
        SUGridColumn31.Required = True
        SUGridColumn31.VListDefault = 1
        SUGridColumn31.VListType = SUControls.SUGridVListType.Value
        SUGridColumn31.Visible = True
        SUGridColumn31.Width = 30
        SUGridVListItem79.Data = "A"
        SUGridVListItem79.Text = "O"
        SUGridVListItem80.Data = "O"
        SUGridVListItem80.Text = "N"
        SUGridColumn32.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn32.ColumnType = SUControls.SUGridColumnType.Texto
        SUGridColumn32.DataType = SUControls.SUGridColumnDataType.AlfaNumerico
        SUGridColumn32.Editable = False
        SUGridColumn32.FetchAttributes = False
        SUGridColumn32.Field = ""
        SUGridColumn32.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn32.Header = "Sigla"
        SUGridColumn32.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn32.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn32.HelpButton = False
        SUGridColumn32.HelpContextID = 0
        SUGridColumn32.LeaveIfEmpty = False
        SUGridColumn32.LeaveIfZero = False
        SUGridColumn32.Length = 40
        SUGridColumn32.Mask = ""
        SUGridColumn32.Required = True
        SUGridColumn32.VListDefault = 1
        SUGridColumn32.VListType = SUControls.SUGridVListType.Value
        SUGridColumn32.Visible = True
        SUGridColumn32.Width = 40
        SUGridVListItem81.Data = "A"
        SUGridVListItem81.Text = "A"
        SUGridVListItem82.Data = "O"
        SUGridVListItem82.Text = "O"
        SUGridColumn33.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn33.ColumnType = SUControls.SUGridColumnType.Texto
        SUGridColumn33.DataType = SUControls.SUGridColumnDataType.Numerico
        SUGridColumn33.Editable = True
        SUGridColumn33.FetchAttributes = False
        SUGridColumn33.Field = ""
        SUGridColumn33.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn33.Header = "Local"
        SUGridColumn33.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn33.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn33.HelpButton = False
        SUGridColumn33.HelpContextID = 0
        SUGridColumn33.LeaveIfEmpty = False
        SUGridColumn33.LeaveIfZero = False
        SUGridColumn33.Length = 0
        SUGridColumn33.Mask = "####."
        SUGridColumn33.Required = False
        SUGridColumn33.VListDefault = 1
        SUGridColumn33.VListType = SUControls.SUGridVListType.Value
        SUGridColumn33.Visible = True
        SUGridColumn33.Width = 10
        SUGridVListItem83.Data = "N 4,0"
        SUGridVListItem83.Text = "N 3"
        SUGridColumn34.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn34.ColumnType = SUControls.SUGridColumnType.CheckBox
        SUGridColumn34.DataType = SUControls.SUGridColumnDataType.AlfaNumerico
        SUGridColumn34.Editable = False
        SUGridColumn34.FetchAttributes = False
        SUGridColumn34.Field = ""
        SUGridColumn34.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn34.Header = "Tem Acesso"
        SUGridColumn34.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn34.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn34.HelpButton = False
        SUGridColumn34.HelpContextID = 0
        SUGridColumn34.LeaveIfEmpty = False
        SUGridColumn34.LeaveIfZero = False
        SUGridColumn34.Length = 0
        SUGridColumn34.Mask = ""
        SUGridColumn34.Required = False
        SUGridColumn34.VListType = SUControls.SUGridVListType.Value
        SUGridColumn34.Visible = True
        SUGridColumn34.Width = 10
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(759, 39)
        Me.sbbButtonBar.TabIndex = 6
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'Label1_002
        '
        Me.Label1_002.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label1_002.AutoSize = False
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(50, 52)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(61, 17)
        Me.Label1_002.TabIndex = 7
        Me.Label1_002.Text = "Usuário:"
        '
        'lblNmUsuario
        '
        Me.lblNmUsuario.AutoSize = False
        Me.lblNmUsuario.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmUsuario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmUsuario.Location = New System.Drawing.Point(261, 49)
        Me.lblNmUsuario.Name = "lblNmUsuario"
        Me.lblNmUsuario.Size = New System.Drawing.Size(255, 19)
        Me.lblNmUsuario.TabIndex = 8
        '
        'frmPermissaoLotacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(759, 566)
        Me.HelpContextID = 228000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(296, 251)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPermissaoLotacao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Permissão de Lotação"
        Me.Controls.Add(Me.mskCdUsuario)
        Me.Controls.Add(Me.cmdPrimeiroUsuario)
        Me.Controls.Add(Me.cmdProximoUsuario)
        Me.Controls.Add(Me.cmdUsuarioAnterior)
        Me.Controls.Add(Me.cmdUltimoUsuario)
        Me.Controls.Add(Me.trgLotacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label1_002)
        Me.Controls.Add(Me.lblNmUsuario)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskCdUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgLotacao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mskCdUsuario As SUControls.SUMask
    Friend WithEvents cmdPrimeiroUsuario As SUControls.SUFocusButton
    Friend WithEvents cmdProximoUsuario As SUControls.SUFocusButton
    Friend WithEvents cmdUsuarioAnterior As SUControls.SUFocusButton
    Friend WithEvents cmdUltimoUsuario As SUControls.SUFocusButton
    Friend WithEvents trgLotacao As SUControls.SUGrid
    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents Label1_002 As SUControls.SULabel
    Friend WithEvents lblNmUsuario As SUControls.SULabel
End Class
