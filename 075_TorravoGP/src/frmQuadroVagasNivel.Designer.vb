<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuadroVagasNivel

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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

  Private components As System.ComponentModel.IContainer

  '
  ' O código a seguir é necessário pelo Windows Form Designer
  ' Pode ser modificado usando o Windows Form Designer.
  ' Não o modifique usando o editor de códigos.
  '
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuadroVagasNivel))
    Dim SUButtonBarButton32 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton34 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton35 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton36 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton33 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.mskCdCargo = New SUControls.SUMask()
    Me.mskQdoVagas = New SUControls.SUMask()
    Me.mskQtdQdroVagas = New SUControls.SUMask()
    Me.mskDtFim = New SUControls.SUMask()
    Me.mskQtdVagasDist = New SUControls.SUMask()
    Me.mskQtdVagasADist = New SUControls.SUMask()
    Me.mskDtIni = New SUControls.SUMask()
    Me.trgGrade = New SUControls.SUGrid()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout()
    CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskQdoVagas, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskQtdQdroVagas, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskQtdVagasDist, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskQtdVagasADist, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtIni, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.trgGrade.SuspendLayout()
    Me.SuspendLayout()
    '
    'sbbButtonBar
    '
    Me.CancelButton = Me.sbbButtonBar
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton32)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton34)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton35)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton36)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton33)
    Me.sbbButtonBar.CausesValidation = False
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(659, 39)
    Me.sbbButtonBar.TabIndex = 6
    SUButtonBarButton32.AccessKey = "G"
    SUButtonBarButton32.CausesValidation = True
    SUButtonBarButton32.Default = True
    SUButtonBarButton32.Enabled = True
    SUButtonBarButton32.Name = "sbbButtonBar_B01"
    SUButtonBarButton32.SeparatorAfter = False
    SUButtonBarButton32.Tag = ""
    SUButtonBarButton32.Text = "Grava"
    SUButtonBarButton32.Visible = True
    SUButtonBarButton34.AccessKey = "E"
    SUButtonBarButton34.CausesValidation = False
    SUButtonBarButton34.Default = True
    SUButtonBarButton34.Enabled = True
    SUButtonBarButton34.Name = "sbbButtonBar_B02"
    SUButtonBarButton34.SeparatorAfter = False
    SUButtonBarButton34.Tag = ""
    SUButtonBarButton34.Text = "Exclui"
    SUButtonBarButton34.Visible = True
    SUButtonBarButton35.AccessKey = "L"
    SUButtonBarButton35.CausesValidation = False
    SUButtonBarButton35.Default = True
    SUButtonBarButton35.Enabled = True
    SUButtonBarButton35.Name = "sbbButtonBar_B03"
    SUButtonBarButton35.SeparatorAfter = False
    SUButtonBarButton35.Tag = ""
    SUButtonBarButton35.Text = "Limpa"
    SUButtonBarButton35.Visible = True
    SUButtonBarButton36.AccessKey = "C"
    SUButtonBarButton36.CausesValidation = False
    SUButtonBarButton36.Default = True
    SUButtonBarButton36.Enabled = True
    SUButtonBarButton36.Name = "sbbButtonBar_B04"
    SUButtonBarButton36.SeparatorAfter = False
    SUButtonBarButton36.Tag = ""
    SUButtonBarButton36.Text = "Consulta"
    SUButtonBarButton36.Visible = True
    SUButtonBarButton33.AccessKey = "I"
    SUButtonBarButton33.CausesValidation = False
    SUButtonBarButton33.Default = True
    SUButtonBarButton33.Enabled = False
    SUButtonBarButton33.Name = "sbbButtonBar_B05"
    SUButtonBarButton33.SeparatorAfter = False
    SUButtonBarButton33.Tag = ""
    SUButtonBarButton33.Text = "Imprime"
    SUButtonBarButton33.Visible = True
    '
    'mskCdCargo
    '
    Me.mskCdCargo.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskCdCargo.Caption = "Cargo:"
    Me.mskCdCargo.ConsiderNullAsZero = False
    Me.mskCdCargo.DataType = SUControls.SUMaskDataType.Int
    Me.mskCdCargo.DescriptionLength = 30
    Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdCargo.HelpButton = True
    Me.mskCdCargo.Location = New System.Drawing.Point(60, 52)
    Me.mskCdCargo.Mask = "###0"
    Me.mskCdCargo.Name = "mskCdCargo"
    Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskCdCargo.Size = New System.Drawing.Size(431, 19)
    Me.mskCdCargo.TabIndex = 0
    Me.mskCdCargo.Text = ""
    '
    'mskQdoVagas
    '
    Me.mskQdoVagas.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskQdoVagas.Caption = "Quadro de Vagas:"
    Me.mskQdoVagas.ConsiderNullAsZero = False
    Me.mskQdoVagas.DataType = SUControls.SUMaskDataType.Custom
    Me.mskQdoVagas.DisableCaptionDescription = False
    Me.mskQdoVagas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskQdoVagas.HelpButton = True
    Me.mskQdoVagas.Location = New System.Drawing.Point(4, 76)
    Me.mskQdoVagas.Mask = "MM/YYYY"
    Me.mskQdoVagas.Name = "mskQdoVagas"
    Me.mskQdoVagas.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskQdoVagas.Size = New System.Drawing.Size(171, 19)
    Me.mskQdoVagas.TabIndex = 1
    Me.mskQdoVagas.Text = ""
    Me.mskQdoVagas.Version = SUControls.SUMaskButton.DateSearch
    '
    'mskQtdQdroVagas
    '
    Me.mskQtdQdroVagas.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskQtdQdroVagas.Caption = "Qtde Quadro de Vagas:"
    Me.mskQtdQdroVagas.ConsiderNullAsZero = False
    Me.mskQtdQdroVagas.DataType = SUControls.SUMaskDataType.Int
    Me.mskQtdQdroVagas.Enabled = False
    Me.mskQtdQdroVagas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskQtdQdroVagas.Location = New System.Drawing.Point(496, 52)
    Me.mskQtdQdroVagas.Mask = "###0"
    Me.mskQtdQdroVagas.Name = "mskQtdQdroVagas"
    Me.mskQtdQdroVagas.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskQtdQdroVagas.Size = New System.Drawing.Size(155, 19)
    Me.mskQtdQdroVagas.TabIndex = 5
    Me.mskQtdQdroVagas.TabStop = False
    Me.mskQtdQdroVagas.Text = ""
    '
    'mskDtFim
    '
    Me.mskDtFim.Caption = "até:"
    Me.mskDtFim.ConsiderNullAsZero = False
    Me.mskDtFim.DataType = SUControls.SUMaskDataType.Custom
    Me.mskDtFim.DisableCaptionDescription = False
    Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtFim.Location = New System.Drawing.Point(160, 100)
    Me.mskDtFim.Mask = "MM/YYYY"
    Me.mskDtFim.Name = "mskDtFim"
    Me.mskDtFim.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskDtFim.Size = New System.Drawing.Size(83, 19)
    Me.mskDtFim.TabIndex = 3
    Me.mskDtFim.Text = ""
    '
    'mskQtdVagasDist
    '
    Me.mskQtdVagasDist.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskQtdVagasDist.Caption = "Qtde Vagas Distribuídas:"
    Me.mskQtdVagasDist.ConsiderNullAsZero = False
    Me.mskQtdVagasDist.DataType = SUControls.SUMaskDataType.Int
    Me.mskQtdVagasDist.Enabled = False
    Me.mskQtdVagasDist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskQtdVagasDist.Location = New System.Drawing.Point(488, 76)
    Me.mskQtdVagasDist.Mask = "###0"
    Me.mskQtdVagasDist.Name = "mskQtdVagasDist"
    Me.mskQtdVagasDist.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskQtdVagasDist.Size = New System.Drawing.Size(163, 19)
    Me.mskQtdVagasDist.TabIndex = 7
    Me.mskQtdVagasDist.TabStop = False
    Me.mskQtdVagasDist.Text = ""
    '
    'mskQtdVagasADist
    '
    Me.mskQtdVagasADist.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskQtdVagasADist.Caption = "Qtde Vagas a Distribuir:"
    Me.mskQtdVagasADist.ConsiderNullAsZero = False
    Me.mskQtdVagasADist.DataType = SUControls.SUMaskDataType.Int
    Me.mskQtdVagasADist.Enabled = False
    Me.mskQtdVagasADist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskQtdVagasADist.Location = New System.Drawing.Point(496, 100)
    Me.mskQtdVagasADist.Mask = "###0"
    Me.mskQtdVagasADist.Name = "mskQtdVagasADist"
    Me.mskQtdVagasADist.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskQtdVagasADist.Sign = True
    Me.mskQtdVagasADist.Size = New System.Drawing.Size(155, 19)
    Me.mskQtdVagasADist.TabIndex = 8
    Me.mskQtdVagasADist.TabStop = False
    Me.mskQtdVagasADist.Text = ""
    '
    'mskDtIni
    '
    Me.mskDtIni.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskDtIni.Caption = "Validade de:"
    Me.mskDtIni.ConsiderNullAsZero = False
    Me.mskDtIni.DataType = SUControls.SUMaskDataType.Custom
    Me.mskDtIni.DisableCaptionDescription = False
    Me.mskDtIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtIni.Location = New System.Drawing.Point(32, 100)
    Me.mskDtIni.Mask = "MM/YYYY"
    Me.mskDtIni.Name = "mskDtIni"
    Me.mskDtIni.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskDtIni.Size = New System.Drawing.Size(123, 19)
    Me.mskDtIni.TabIndex = 2
    Me.mskDtIni.Text = ""
    '
    'trgGrade
    '
    Me.trgGrade.BackColor = System.Drawing.Color.White
    Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgGrade.HeaderBackColor = System.Drawing.SystemColors.Control
    Me.trgGrade.HeaderForeColor = System.Drawing.SystemColors.ControlText
    Me.trgGrade.Layouts.Add(SUGridLayout4)
    Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.CurrentLine
    Me.trgGrade.Location = New System.Drawing.Point(4, 124)
    Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRow
    Me.trgGrade.Name = "trgGrade"
    Me.trgGrade.SelectedBackColor = System.Drawing.SystemColors.Highlight
    Me.trgGrade.SelectedForeColor = System.Drawing.SystemColors.HighlightText
    Me.trgGrade.Size = New System.Drawing.Size(649, 358)
    Me.trgGrade.TabIndex = 4
    Me.trgGrade.Tag = "0"
    SUGridLayout4.Columns.Add(SUGridColumn5)
    SUGridColumn5.Alignment = SUControls.SUGridAlignment.Center
    SUGridColumn5.ColumnType = SUControls.SUGridColumnType.CheckBox
    SUGridColumn5.DataType = SUControls.SUGridColumnDataType.[String]
    SUGridColumn5.Editable = True
    SUGridColumn5.FetchAttributes = False
    SUGridColumn5.Field = ""
    SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn5.Header = ""
    SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
    SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn5.HelpButton = False
    SUGridColumn5.HelpContextID = 0
    SUGridColumn5.LeaveIfEmpty = False
    SUGridColumn5.LeaveIfZero = False
    SUGridColumn5.Length = 0
    SUGridColumn5.Mask = ""
    SUGridColumn5.Required = False
    SUGridColumn5.VListType = SUControls.SUGridVListType.Custom
    SUGridColumn5.Visible = True
    SUGridColumn5.Width = 0
    '
    'frmQuadroVagasNivel
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(659, 486)
    Me.HelpContextID = 907000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(170, 158)
    Me.MDIChild = True
    Me.MaxButton = False
    Me.Name = "frmQuadroVagasNivel"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Quadro de Vagas por Nível"
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.mskCdCargo)
    Me.Controls.Add(Me.mskQdoVagas)
    Me.Controls.Add(Me.mskQtdQdroVagas)
    Me.Controls.Add(Me.mskDtFim)
    Me.Controls.Add(Me.mskQtdVagasDist)
    Me.Controls.Add(Me.mskQtdVagasADist)
    Me.Controls.Add(Me.mskDtIni)
    Me.Controls.Add(Me.trgGrade)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.sbbButtonBar.ResumeLayout(False)
    CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskQdoVagas, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskQtdQdroVagas, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskQtdVagasDist, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskQtdVagasADist, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtIni, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
    Me.trgGrade.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents mskCdCargo As SUControls.SUMask
  Public WithEvents mskQdoVagas As SUControls.SUMask
  Public WithEvents mskQtdQdroVagas As SUControls.SUMask
  Public WithEvents mskDtFim As SUControls.SUMask
  Public WithEvents mskQtdVagasDist As SUControls.SUMask
  Public WithEvents mskQtdVagasADist As SUControls.SUMask
  Public WithEvents mskDtIni As SUControls.SUMask
  Public WithEvents trgGrade As SUControls.SUGrid

End Class
