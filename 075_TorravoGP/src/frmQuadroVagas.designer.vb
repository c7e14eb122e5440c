<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuadroVagas
  Inherits Torravo.GP.frmBase

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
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
    Me.components = New System.ComponentModel.Container
    Dim ResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuadroVagas))
    Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
    Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Me.trgGrade = New SUControls.SUGrid
    Me.sbbButtonBar = New SUControls.SUButtonBar
    Me.mskCdCargo = New SUControls.SUMask
    CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.trgGrade.SuspendLayout()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout()
    CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'trgGrade
    '
    Me.trgGrade.BackColor = System.Drawing.Color.White
    Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgGrade.HeaderBackColor = System.Drawing.SystemColors.Control
    Me.trgGrade.HeaderForeColor = System.Drawing.SystemColors.ControlText
    Me.trgGrade.Layouts.Add(SUGridLayout1)
    Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.Fim
    Me.trgGrade.Location = New System.Drawing.Point(12, 80)
    Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.Celula
    Me.trgGrade.Name = "trgGrade"
    Me.trgGrade.SelectedBackColor = System.Drawing.SystemColors.Highlight
    Me.trgGrade.SelectedForeColor = System.Drawing.SystemColors.HighlightText
    Me.trgGrade.Size = New System.Drawing.Size(805, 322)
    Me.trgGrade.TabIndex = 1
    Me.trgGrade.Tag = "0"
    '
    'SUGridLayout1
    '
    SUGridLayout1.Columns.Add(SUGridColumn1)
    '
    'SUGridColumn1
    '
    SUGridColumn1.Alignment = SUControls.SUGridAlignment.Esquerda
    SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Caracter
    SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Caracter
    SUGridColumn1.Editable = False
    SUGridColumn1.FetchAttributes = False
    SUGridColumn1.Field = ""
    SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn1.Header = ""
    SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Esquerda
    SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn1.HelpButton = False
    SUGridColumn1.HelpContextID = 0
    SUGridColumn1.LeaveIfEmpty = False
    SUGridColumn1.LeaveIfZero = False
    SUGridColumn1.Length = 5
    SUGridColumn1.Mask = ""
    SUGridColumn1.Required = False
    SUGridColumn1.VListType = SUControls.SUGridVListType.Nenhuma
    SUGridColumn1.Visible = True
    SUGridColumn1.Width = 40
    '
    'sbbButtonBar
    '
    Me.CancelButton = Me.sbbButtonBar
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
    Me.sbbButtonBar.CausesValidation = False
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(828, 39)
    Me.sbbButtonBar.TabIndex = 2
    '
    'SUButtonBarButton1
    '
    SUButtonBarButton1.AccessKey = "G"
    SUButtonBarButton1.CausesValidation = True
    SUButtonBarButton1.Default = True
    SUButtonBarButton1.Enabled = True
    SUButtonBarButton1.Name = "sbbButtonBar_B01"
    SUButtonBarButton1.SeparatorAfter = False
    SUButtonBarButton1.Tag = ""
    SUButtonBarButton1.Text = "Grava"
    SUButtonBarButton1.Visible = True
    '
    'SUButtonBarButton2
    '
    SUButtonBarButton2.AccessKey = "E"
    SUButtonBarButton2.CausesValidation = False
    SUButtonBarButton2.Default = True
    SUButtonBarButton2.Enabled = True
    SUButtonBarButton2.Name = "sbbButtonBar_B02"
    SUButtonBarButton2.SeparatorAfter = False
    SUButtonBarButton2.Tag = ""
    SUButtonBarButton2.Text = "Exclui"
    SUButtonBarButton2.Visible = True
    '
    'SUButtonBarButton3
    '
    SUButtonBarButton3.AccessKey = "S"
    SUButtonBarButton3.CausesValidation = False
    SUButtonBarButton3.Default = False
    SUButtonBarButton3.Enabled = False
    SUButtonBarButton3.Name = "sbbButtonBar_B03"
    SUButtonBarButton3.Picture = CType(ResourceManager.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
    SUButtonBarButton3.SeparatorAfter = False
    SUButtonBarButton3.Tag = ""
    SUButtonBarButton3.Text = "Seleciona"
    SUButtonBarButton3.Visible = True
    '
    'SUButtonBarButton4
    '
    SUButtonBarButton4.AccessKey = "L"
    SUButtonBarButton4.CausesValidation = False
    SUButtonBarButton4.Default = True
    SUButtonBarButton4.Enabled = True
    SUButtonBarButton4.Name = "sbbButtonBar_B04"
    SUButtonBarButton4.SeparatorAfter = False
    SUButtonBarButton4.Tag = ""
    SUButtonBarButton4.Text = "Limpa"
    SUButtonBarButton4.Visible = True
    '
    'mskCdCargo
    '
    Me.mskCdCargo.Alignment = SUControls.SUMaskAlignment.Direita
    Me.mskCdCargo.Caption = "Cargo:"
    Me.mskCdCargo.ConsiderNullAsZero = False
    Me.mskCdCargo.DataType = SUControls.SUMaskDataType.Inteiro
    Me.mskCdCargo.DescriptionLength = 40
    Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdCargo.HelpButton = True
    Me.mskCdCargo.Location = New System.Drawing.Point(16, 52)
    Me.mskCdCargo.Mask = "###0"
    Me.mskCdCargo.Name = "mskCdCargo"
    Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.Nenhum
    Me.mskCdCargo.Size = New System.Drawing.Size(547, 19)
    Me.mskCdCargo.TabIndex = 0
    Me.mskCdCargo.Text = ""
    '
    'frmQuadroVagas
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(828, 412)
    Me.HelpContextID = 99000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(1515, 83)
    Me.MDIChild = True
    Me.MaxButton = False
    Me.Name = "frmQuadroVagas"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Quadro de Vagas por Cargo"
    Me.Controls.Add(Me.trgGrade)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.mskCdCargo)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
    Me.trgGrade.ResumeLayout(False)
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.sbbButtonBar.ResumeLayout(False)
    CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public WithEvents trgGrade As SUControls.SUGrid
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents mskCdCargo As SUControls.SUMask
End Class
