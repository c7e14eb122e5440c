<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacaoRelacaoINSS
  Inherits frmBase

  'Form overrides dispose to clean up the component list.
  <DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing Then
        If Not (components Is Nothing) Then
          components.Dispose()
        End If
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
  <DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInstalacaoRelacaoINSS))
    Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
    Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Me.optInss = New SUControls.SUOptionButton
    Me.optFundoPrev = New SUControls.SUOptionButton
    Me.frmVerbas = New SUControls.SUFrame
    Me.fraNatureza = New SUControls.SUFrame
    Me.optFerias = New SUControls.SUOptionButton
    Me.optDecTercSalario = New SUControls.SUOptionButton
    Me.optSalNormal = New SUControls.SUOptionButton
    Me.tgrnrCampo = New SUControls.SUGrid
    Me.txtnaColuna = New SUControls.SUMask
    Me.msknrColuna = New SUControls.SUMask
    Me.txtnmColuna = New SUControls.SUMask
    Me.sbbButtonBar = New SUControls.SUButtonBar
    Me.frmVerbas.SuspendLayout()
    Me.fraNatureza.SuspendLayout()
    CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tgrnrCampo.SuspendLayout()
    CType(Me.txtnaColuna, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msknrColuna, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtnmColuna, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout()
    Me.SuspendLayout()
    '
    'optInss
    '
    Me.optInss.BackColor = System.Drawing.SystemColors.Control
    Me.optInss.Caption = "&INSS"
    Me.optInss.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optInss.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optInss.Location = New System.Drawing.Point(104, 43)
    Me.optInss.Name = "optInss"
    Me.optInss.Size = New System.Drawing.Size(127, 18)
    Me.optInss.TabIndex = 0
    Me.optInss.TabStop = True
    Me.optInss.Value = True
    '
    'optFundoPrev
    '
    Me.optFundoPrev.BackColor = System.Drawing.SystemColors.Control
    Me.optFundoPrev.Caption = "F&undo de Previdência"
    Me.optFundoPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optFundoPrev.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optFundoPrev.Location = New System.Drawing.Point(240, 43)
    Me.optFundoPrev.Name = "optFundoPrev"
    Me.optFundoPrev.Size = New System.Drawing.Size(171, 18)
    Me.optFundoPrev.TabIndex = 1
    Me.optFundoPrev.TabStop = True
    '
    'frmVerbas
    '
    Me.frmVerbas.BackColor = System.Drawing.SystemColors.Control
    Me.frmVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.frmVerbas.ForeColor = System.Drawing.SystemColors.ControlText
    Me.frmVerbas.Location = New System.Drawing.Point(16, 125)
    Me.frmVerbas.Name = "frmVerbas"
    Me.frmVerbas.Size = New System.Drawing.Size(489, 177)
    Me.frmVerbas.TabIndex = 8
    Me.frmVerbas.Text = "Verbas"
    '
    'fraNatureza
    '
    Me.fraNatureza.BackColor = System.Drawing.SystemColors.Control
    Me.fraNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraNatureza.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraNatureza.Location = New System.Drawing.Point(24, 16)
    Me.fraNatureza.Name = "fraNatureza"
    Me.fraNatureza.Size = New System.Drawing.Size(457, 45)
    Me.fraNatureza.TabIndex = 5
    Me.fraNatureza.Text = "Natureza da Contribuição"
    '
    'optFerias
    '
    Me.optFerias.BackColor = System.Drawing.SystemColors.Control
    Me.optFerias.Caption = "Fé&rias"
    Me.optFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optFerias.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optFerias.Location = New System.Drawing.Point(352, 20)
    Me.optFerias.Name = "optFerias"
    Me.optFerias.Size = New System.Drawing.Size(75, 18)
    Me.optFerias.TabIndex = 7
    Me.optFerias.TabStop = True
    '
    'optDecTercSalario
    '
    Me.optDecTercSalario.BackColor = System.Drawing.SystemColors.Control
    Me.optDecTercSalario.Caption = "&Décimo Terceiro Salário"
    Me.optDecTercSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optDecTercSalario.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optDecTercSalario.Location = New System.Drawing.Point(164, 20)
    Me.optDecTercSalario.Name = "optDecTercSalario"
    Me.optDecTercSalario.Size = New System.Drawing.Size(171, 18)
    Me.optDecTercSalario.TabIndex = 6
    Me.optDecTercSalario.TabStop = True
    '
    'optSalNormal
    '
    Me.optSalNormal.BackColor = System.Drawing.SystemColors.Control
    Me.optSalNormal.Caption = "&Salário Normal"
    Me.optSalNormal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optSalNormal.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optSalNormal.Location = New System.Drawing.Point(28, 20)
    Me.optSalNormal.Name = "optSalNormal"
    Me.optSalNormal.Size = New System.Drawing.Size(127, 18)
    Me.optSalNormal.TabIndex = 5
    Me.optSalNormal.TabStop = True
    Me.optSalNormal.Value = True
    '
    'tgrnrCampo
    '
    Me.tgrnrCampo.Editable = True
    Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tgrnrCampo.HeaderBackColor = System.Drawing.SystemColors.Control
    Me.tgrnrCampo.HeaderForeColor = System.Drawing.SystemColors.ControlText
    Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
    Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.None
    Me.tgrnrCampo.Location = New System.Drawing.Point(24, 72)
    Me.tgrnrCampo.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRow
    Me.tgrnrCampo.Name = "tgrnrCampo"
    Me.tgrnrCampo.Size = New System.Drawing.Size(457, 88)
    Me.tgrnrCampo.TabIndex = 8
    SUGridLayout1.Columns.Add(SUGridColumn1)
    SUGridLayout1.Columns.Add(SUGridColumn2)
    SUGridLayout1.Columns.Add(SUGridColumn3)
    SUGridColumn1.VList.Add(SUGridVListItem1)
    SUGridColumn1.VList.Add(SUGridVListItem2)
    SUGridColumn2.VList.Add(SUGridVListItem3)
    SUGridColumn3.VList.Add(SUGridVListItem4)
    SUGridColumn3.VList.Add(SUGridVListItem5)
    SUGridColumn3.VList.Add(SUGridVListItem6)
    SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
    SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Text
    SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
    SUGridColumn1.Editable = True
    SUGridColumn1.FetchAttributes = False
    SUGridColumn1.Field = "cdVerba"
    SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Normal
    SUGridColumn1.Header = "Código"
    SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
    SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
    SUGridColumn1.HelpButton = False
    SUGridColumn1.HelpContextID = 0
    SUGridColumn1.LeaveIfEmpty = True
    SUGridColumn1.LeaveIfZero = True
    SUGridColumn1.Length = 0
    SUGridColumn1.Mask = "####"
    SUGridColumn1.Required = False
    SUGridColumn1.VListDefault = 1
    SUGridColumn1.VListType = SUControls.SUGridVListType.Normal
    SUGridColumn1.Visible = True
    SUGridColumn1.Width = 12
    SUGridVListItem1.Data = "N"
    SUGridVListItem1.Text = "A"
    SUGridVListItem2.Data = "O"
    SUGridVListItem2.Text = "O"
    SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Text
    SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Text
    SUGridColumn2.Editable = False
    SUGridColumn2.FetchAttributes = False
    SUGridColumn2.Field = ""
    SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Normal
    SUGridColumn2.Header = "Descrição"
    SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
    SUGridColumn2.HelpButton = False
    SUGridColumn2.HelpContextID = 0
    SUGridColumn2.LeaveIfEmpty = False
    SUGridColumn2.LeaveIfZero = False
    SUGridColumn2.Length = 0
    SUGridColumn2.Mask = ""
    SUGridColumn2.Required = False
    SUGridColumn2.VListDefault = 1
    SUGridColumn2.VListType = SUControls.SUGridVListType.Normal
    SUGridColumn2.Visible = True
    SUGridColumn2.Width = 50
    SUGridVListItem3.Data = "A"
    SUGridVListItem3.Text = "A"
    SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
    SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Text
    SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Text
    SUGridColumn3.Editable = True
    SUGridColumn3.FetchAttributes = False
    SUGridColumn3.Field = "dsVerba"
    SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Normal
    SUGridColumn3.Header = "(+/-)"
    SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
    SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
    SUGridColumn3.HelpButton = False
    SUGridColumn3.HelpContextID = 0
    SUGridColumn3.LeaveIfEmpty = False
    SUGridColumn3.LeaveIfZero = False
    SUGridColumn3.Length = 1
    SUGridColumn3.Mask = ""
    SUGridColumn3.Required = False
    SUGridColumn3.VListDefault = 1
    SUGridColumn3.VListType = SUControls.SUGridVListType.Normal
    SUGridColumn3.Visible = True
    SUGridColumn3.Width = 5
    SUGridVListItem4.Data = "A"
    SUGridVListItem4.Text = "A"
    SUGridVListItem5.Data = "O"
    SUGridVListItem5.Text = "O"
    SUGridVListItem6.Data = "S"
    SUGridVListItem6.Text = "S"
    '
    'txtnaColuna
    '
    Me.txtnaColuna.Caption = "Nome:"
    Me.txtnaColuna.ConsiderNullAsZero = False
    Me.txtnaColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtnaColuna.Location = New System.Drawing.Point(288, 69)
    Me.txtnaColuna.MaxLength = 12
    Me.txtnaColuna.Name = "txtnaColuna"
    Me.txtnaColuna.Size = New System.Drawing.Size(149, 19)
    Me.txtnaColuna.TabIndex = 3
    Me.txtnaColuna.Text = ""
    '
    'msknrColuna
    '
    Me.msknrColuna.Alignment = SUControls.SUMaskAlignment.right
    Me.msknrColuna.Caption = "Coluna:"
    Me.msknrColuna.ConsiderNullAsZero = False
    Me.msknrColuna.DataType = SUControls.SUMaskDataType.mskNumeric
    Me.msknrColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrColuna.HelpButton = True
    Me.msknrColuna.Location = New System.Drawing.Point(88, 69)
    Me.msknrColuna.Mask = "0"
    Me.msknrColuna.Name = "msknrColuna"
    Me.msknrColuna.Scrollbars = SUControls.SUMaskScrollbars.none
    Me.msknrColuna.Size = New System.Drawing.Size(78, 19)
    Me.msknrColuna.TabIndex = 2
    Me.msknrColuna.Text = ""
    '
    'txtnmColuna
    '
    Me.txtnmColuna.Caption = "Descrição:"
    Me.txtnmColuna.ConsiderNullAsZero = False
    Me.txtnmColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtnmColuna.Location = New System.Drawing.Point(72, 97)
    Me.txtnmColuna.MaxLength = 40
    Me.txtnmColuna.Name = "txtnmColuna"
    Me.txtnmColuna.Size = New System.Drawing.Size(365, 19)
    Me.txtnmColuna.TabIndex = 4
    Me.txtnmColuna.Text = ""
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(517, 39)
    Me.sbbButtonBar.TabIndex = 10
    '
    'sbbButtonBar_B01
    '
    SUButtonBarButton1.AccessKey = "G"
    SUButtonBarButton1.CausesValidation = True
    SUButtonBarButton1.Default = True
    SUButtonBarButton1.Enabled = False
    SUButtonBarButton1.Name = "sbbButtonBar_B01"
    SUButtonBarButton1.SeparatorAfter = False
    SUButtonBarButton1.Tag = ""
    SUButtonBarButton1.Text = "Grava"
    SUButtonBarButton1.Visible = True
    '
    'sbbButtonBar_B02
    '
    SUButtonBarButton2.AccessKey = "E"
    SUButtonBarButton2.CausesValidation = False
    SUButtonBarButton2.Default = True
    SUButtonBarButton2.Enabled = False
    SUButtonBarButton2.Name = "sbbButtonBar_B02"
    SUButtonBarButton2.SeparatorAfter = False
    SUButtonBarButton2.Tag = ""
    SUButtonBarButton2.Text = "Exclui"
    SUButtonBarButton2.Visible = True
    '
    'sbbButtonBar_B03
    '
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
    'frmInstalacaoRelacaoINSS
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(517, 310)
    Me.HelpContextID = 152000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(511, 386)
    Me.MDIChild = True
    Me.MaxButton = False
    Me.Name = "frmInstalacaoRelacaoINSS"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Relação dos Salários de Contribuição"
    Me.Controls.Add(Me.optInss)
    Me.Controls.Add(Me.optFundoPrev)
    Me.Controls.Add(Me.frmVerbas)
    Me.frmVerbas.Controls.Add(Me.fraNatureza)
    Me.fraNatureza.Controls.Add(Me.optFerias)
    Me.fraNatureza.Controls.Add(Me.optDecTercSalario)
    Me.fraNatureza.Controls.Add(Me.optSalNormal)
    Me.frmVerbas.Controls.Add(Me.tgrnrCampo)
    Me.Controls.Add(Me.txtnaColuna)
    Me.Controls.Add(Me.msknrColuna)
    Me.Controls.Add(Me.txtnmColuna)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    Me.frmVerbas.ResumeLayout(False)
    Me.fraNatureza.ResumeLayout(False)
    CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tgrnrCampo.ResumeLayout(False)
    CType(Me.txtnaColuna, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msknrColuna, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtnmColuna, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.sbbButtonBar.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Public WithEvents optInss As SUControls.SUOptionButton
  Public WithEvents optFundoPrev As SUControls.SUOptionButton
  Public WithEvents frmVerbas As SUControls.SUFrame
  Public WithEvents fraNatureza As SUControls.SUFrame
  Public WithEvents optFerias As SUControls.SUOptionButton
  Public WithEvents optDecTercSalario As SUControls.SUOptionButton
  Public WithEvents optSalNormal As SUControls.SUOptionButton
  Public WithEvents tgrnrCampo As SUControls.SUGrid
  Public WithEvents txtnaColuna As SUControls.SUMask
  Public WithEvents msknrColuna As SUControls.SUMask
  Public WithEvents txtnmColuna As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
