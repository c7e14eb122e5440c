<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuadroVagasLotacao
  Inherits frmBase
  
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuadroVagasLotacao))
    Dim SuButtonBarButton1 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
    Dim SuButtonBarButton3 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
    Dim SuButtonBarButton4 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
    Dim SuButtonBarButton5 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
    Dim SuGridLayout1 As Global.SUControls.SUGridLayout = New Global.SUControls.SUGridLayout()
    Dim SuGridColumn1 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn()
    Me.sbbButtonBar = New Global.SUControls.SUButtonBar()
    Me.mskCdCargo = New Global.SUControls.SUMask()
    Me.mskQdoVagas = New Global.SUControls.SUMask()
    Me.mskQtdQdroVagas = New Global.SUControls.SUMask()
    Me.mskDtFim = New Global.SUControls.SUMask()
    Me.mskQtdVagasDist = New Global.SUControls.SUMask()
    Me.mskQtdVagasADist = New Global.SUControls.SUMask()
    Me.mskDtIni = New Global.SUControls.SUMask()
    Me.trgGrade = New Global.SUControls.SUGrid()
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
    Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
    Me.sbbButtonBar.CausesValidation = False
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(782, 39)
    Me.sbbButtonBar.TabIndex = 6
    SuButtonBarButton1.AccessKey = "G"
    SuButtonBarButton1.CausesValidation = True
    SuButtonBarButton1.Default = True
    SuButtonBarButton1.Enabled = True
    SuButtonBarButton1.Name = "sbbButtonBar_B01"
    SuButtonBarButton1.SeparatorAfter = False
    SuButtonBarButton1.Tag = ""
    SuButtonBarButton1.Text = "Grava"
    SuButtonBarButton1.Visible = True
    SuButtonBarButton2.AccessKey = "E"
    SuButtonBarButton2.CausesValidation = False
    SuButtonBarButton2.Default = True
    SuButtonBarButton2.Enabled = True
    SuButtonBarButton2.Name = "sbbButtonBar_B02"
    SuButtonBarButton2.SeparatorAfter = False
    SuButtonBarButton2.Tag = ""
    SuButtonBarButton2.Text = "Exclui"
    SuButtonBarButton2.Visible = True
    SuButtonBarButton3.AccessKey = "L"
    SuButtonBarButton3.CausesValidation = False
    SuButtonBarButton3.Default = True
    SuButtonBarButton3.Enabled = True
    SuButtonBarButton3.Name = "sbbButtonBar_B03"
    SuButtonBarButton3.SeparatorAfter = False
    SuButtonBarButton3.Tag = ""
    SuButtonBarButton3.Text = "Limpa"
    SuButtonBarButton3.Visible = True
    SuButtonBarButton4.AccessKey = "C"
    SuButtonBarButton4.CausesValidation = False
    SuButtonBarButton4.Default = True
    SuButtonBarButton4.Enabled = True
    SuButtonBarButton4.Name = "sbbButtonBar_B04"
    SuButtonBarButton4.SeparatorAfter = False
    SuButtonBarButton4.Tag = ""
    SuButtonBarButton4.Text = "Consulta"
    SuButtonBarButton4.Visible = True
    SuButtonBarButton5.AccessKey = "I"
    SuButtonBarButton5.CausesValidation = False
    SuButtonBarButton5.Default = True
    SuButtonBarButton5.Enabled = False
    SuButtonBarButton5.Name = "sbbButtonBar_B05"
    SuButtonBarButton5.SeparatorAfter = False
    SuButtonBarButton5.Tag = ""
    SuButtonBarButton5.Text = "Imprime"
    SuButtonBarButton5.Visible = True
    '
    'mskCdCargo
    '
    Me.mskCdCargo.Alignment = Global.SUControls.SUMaskAlignment.Right
    Me.mskCdCargo.Caption = "Cargo:"
    Me.mskCdCargo.ConsiderNullAsZero = False
    Me.mskCdCargo.DataType = Global.SUControls.SUMaskDataType.Numeric
    Me.mskCdCargo.DescriptionLength = 35
    Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdCargo.HelpButton = True
    Me.mskCdCargo.Location = New System.Drawing.Point(60, 52)
    Me.mskCdCargo.Mask = "###0"
    Me.mskCdCargo.Name = "mskCdCargo"
    Me.mskCdCargo.Scrollbars = Global.SUControls.SUMaskScrollbars.None
    Me.mskCdCargo.Size = New System.Drawing.Size(487, 19)
    Me.mskCdCargo.TabIndex = 0
    Me.mskCdCargo.Text = ""
    '
    'mskQdoVagas
    '
    Me.mskQdoVagas.Alignment = Global.SUControls.SUMaskAlignment.Right
    Me.mskQdoVagas.Caption = "Quadro de Vagas:"
    Me.mskQdoVagas.ConsiderNullAsZero = False
    Me.mskQdoVagas.DataType = Global.SUControls.SUMaskDataType.[Date]
    Me.mskQdoVagas.DisableCaptionDescription = False
    Me.mskQdoVagas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskQdoVagas.HelpButton = True
    Me.mskQdoVagas.Location = New System.Drawing.Point(4, 76)
    Me.mskQdoVagas.Mask = "MM/YYYY"
    Me.mskQdoVagas.Name = "mskQdoVagas"
    Me.mskQdoVagas.Scrollbars = Global.SUControls.SUMaskScrollbars.None
    Me.mskQdoVagas.Size = New System.Drawing.Size(171, 19)
    Me.mskQdoVagas.TabIndex = 1
    Me.mskQdoVagas.Text = ""
    Me.mskQdoVagas.Version = Global.SUControls.SUMaskButton.Button
    '
    'mskQtdQdroVagas
    '
    Me.mskQtdQdroVagas.Alignment = Global.SUControls.SUMaskAlignment.Right
    Me.mskQtdQdroVagas.Caption = "Qtde Quadro de Vagas:"
    Me.mskQtdQdroVagas.ConsiderNullAsZero = False
    Me.mskQtdQdroVagas.DataType = Global.SUControls.SUMaskDataType.Numeric
    Me.mskQtdQdroVagas.Enabled = False
    Me.mskQtdQdroVagas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskQtdQdroVagas.Location = New System.Drawing.Point(620, 52)
    Me.mskQtdQdroVagas.Mask = "###0"
    Me.mskQtdQdroVagas.Name = "mskQtdQdroVagas"
    Me.mskQtdQdroVagas.Scrollbars = Global.SUControls.SUMaskScrollbars.None
    Me.mskQtdQdroVagas.Size = New System.Drawing.Size(155, 19)
    Me.mskQtdQdroVagas.TabIndex = 5
    Me.mskQtdQdroVagas.TabStop = False
    Me.mskQtdQdroVagas.Text = ""
    '
    'mskDtFim
    '
    Me.mskDtFim.Caption = "até:"
    Me.mskDtFim.ConsiderNullAsZero = False
    Me.mskDtFim.DataType = Global.SUControls.SUMaskDataType.[Date]
    Me.mskDtFim.DisableCaptionDescription = False
    Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtFim.Location = New System.Drawing.Point(160, 100)
    Me.mskDtFim.Mask = "MM/YYYY"
    Me.mskDtFim.Name = "mskDtFim"
    Me.mskDtFim.Scrollbars = Global.SUControls.SUMaskScrollbars.None
    Me.mskDtFim.Size = New System.Drawing.Size(83, 19)
    Me.mskDtFim.TabIndex = 3
    Me.mskDtFim.Text = ""
    '
    'mskQtdVagasDist
    '
    Me.mskQtdVagasDist.Alignment = Global.SUControls.SUMaskAlignment.Right
    Me.mskQtdVagasDist.Caption = "Qtde Vagas Distribuídas:"
    Me.mskQtdVagasDist.ConsiderNullAsZero = False
    Me.mskQtdVagasDist.DataType = Global.SUControls.SUMaskDataType.Numeric
    Me.mskQtdVagasDist.Enabled = False
    Me.mskQtdVagasDist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskQtdVagasDist.Location = New System.Drawing.Point(612, 76)
    Me.mskQtdVagasDist.Mask = "###0"
    Me.mskQtdVagasDist.Name = "mskQtdVagasDist"
    Me.mskQtdVagasDist.Scrollbars = Global.SUControls.SUMaskScrollbars.None
    Me.mskQtdVagasDist.Size = New System.Drawing.Size(163, 19)
    Me.mskQtdVagasDist.TabIndex = 7
    Me.mskQtdVagasDist.TabStop = False
    Me.mskQtdVagasDist.Text = ""
    '
    'mskQtdVagasADist
    '
    Me.mskQtdVagasADist.Alignment = Global.SUControls.SUMaskAlignment.Right
    Me.mskQtdVagasADist.Caption = "Qtde Vagas a Distribuir:"
    Me.mskQtdVagasADist.ConsiderNullAsZero = False
    Me.mskQtdVagasADist.DataType = Global.SUControls.SUMaskDataType.Numeric
    Me.mskQtdVagasADist.Enabled = False
    Me.mskQtdVagasADist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskQtdVagasADist.Location = New System.Drawing.Point(620, 100)
    Me.mskQtdVagasADist.Mask = "###0"
    Me.mskQtdVagasADist.Name = "mskQtdVagasADist"
    Me.mskQtdVagasADist.Scrollbars = Global.SUControls.SUMaskScrollbars.None
    Me.mskQtdVagasADist.Sign = True
    Me.mskQtdVagasADist.Size = New System.Drawing.Size(155, 19)
    Me.mskQtdVagasADist.TabIndex = 8
    Me.mskQtdVagasADist.TabStop = False
    Me.mskQtdVagasADist.Text = ""
    '
    'mskDtIni
    '
    Me.mskDtIni.Alignment = Global.SUControls.SUMaskAlignment.Right
    Me.mskDtIni.Caption = "Validade de:"
    Me.mskDtIni.ConsiderNullAsZero = False
    Me.mskDtIni.DataType = Global.SUControls.SUMaskDataType.[Date]
    Me.mskDtIni.DisableCaptionDescription = False
    Me.mskDtIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtIni.Location = New System.Drawing.Point(32, 100)
    Me.mskDtIni.Mask = "MM/YYYY"
    Me.mskDtIni.Name = "mskDtIni"
    Me.mskDtIni.Scrollbars = Global.SUControls.SUMaskScrollbars.None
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
    Me.trgGrade.Layouts.Add(SuGridLayout1)
    Me.trgGrade.LineInsertType = Global.SUControls.SUGridLineInsertType.None
    Me.trgGrade.Location = New System.Drawing.Point(4, 124)
    Me.trgGrade.MarqueeStyle = Global.SUControls.SUGridMarqueeStyle.HighlightCell
    Me.trgGrade.Name = "trgGrade"
    Me.trgGrade.SelectedBackColor = System.Drawing.SystemColors.Highlight
    Me.trgGrade.SelectedForeColor = System.Drawing.SystemColors.HighlightText
    Me.trgGrade.Size = New System.Drawing.Size(773, 358)
    Me.trgGrade.TabIndex = 4
    Me.trgGrade.Tag = "0"
    SuGridLayout1.Columns.Add(SuGridColumn1)
    SuGridColumn1.Alignment = Global.SUControls.SUGridAlignment.Center
    SuGridColumn1.ColumnType = Global.SUControls.SUGridColumnType.Text
    SuGridColumn1.DataType = Global.SUControls.SUGridColumnDataType.Text
    SuGridColumn1.Editable = True
    SuGridColumn1.FetchAttributes = False
    SuGridColumn1.Field = ""
    SuGridColumn1.FontStyle = Global.SUControls.SUGridFontStyle.Normal
    SuGridColumn1.Header = ""
    SuGridColumn1.HeaderAlign = Global.SUControls.SUGridAlignment.Center
    SuGridColumn1.HeaderFontStyle = Global.SUControls.SUGridFontStyle.Normal
    SuGridColumn1.HelpButton = False
    SuGridColumn1.HelpContextID = 0
    SuGridColumn1.LeaveIfEmpty = False
    SuGridColumn1.LeaveIfZero = False
    SuGridColumn1.Length = 0
    SuGridColumn1.Mask = ""
    SuGridColumn1.Required = False
    SuGridColumn1.VListType = Global.SUControls.SUGridVListType.None
    SuGridColumn1.Visible = True
    SuGridColumn1.Width = 0
    '
    'frmQuadroVagasLotacao
    '
    Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(782, 486)
    Me.HelpContextID = 99120
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(167, 193)
    Me.MDIChild = True
    Me.MaxButton = False
    Me.Name = "frmQuadroVagasLotacao"
    Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Quadro de Vagas por Lotação"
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
  Public WithEvents sbbButtonBar As Global.SUControls.SUButtonBar
  Public WithEvents mskCdCargo As Global.SUControls.SUMask
  Public WithEvents mskQdoVagas As Global.SUControls.SUMask
  Public WithEvents mskQtdQdroVagas As Global.SUControls.SUMask
  Public WithEvents mskDtFim As Global.SUControls.SUMask
  Public WithEvents mskQtdVagasDist As Global.SUControls.SUMask
  Public WithEvents mskQtdVagasADist As Global.SUControls.SUMask
  Public WithEvents mskDtIni As Global.SUControls.SUMask
  Public WithEvents trgGrade As Global.SUControls.SUGrid
  
End Class
