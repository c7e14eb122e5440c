<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecionaCampo
  Inherits frmBase

  'Form overrides dispose to clean up the component list.
  <Global.System.Diagnostics.DebuggerNonUserCode()> _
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
  <Global.System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.tgrCampoBoletim = New SUControls.SUGrid()
    Me.tgrTipoCadastro = New SUControls.SUGrid()
    Me.mskcdUsuario = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    CType(Me.tgrCampoBoletim, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tgrTipoCadastro, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'tgrCampoBoletim
    '
    Me.tgrCampoBoletim.AutoRedraw = True
    Me.tgrCampoBoletim.Editable = True
    Me.tgrCampoBoletim.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.tgrCampoBoletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tgrCampoBoletim.KeyPreview = True
    SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn1.Header = "Campos do Boletim"
    SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn1.Length = 30
    SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn1.VListStyle = 0
    SUGridColumn1.Width = 30
    SUGridColumn1.ZeroIsValid = False
    SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn2.Editable = True
    SUGridColumn2.Header = "Acesso?"
    SUGridColumn2.Length = 3
    SUGridColumn2.Required = True
    SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridVListItem1.Data = "-1"
    SUGridVListItem1.Text = "Sim"
    SUGridVListItem2.Data = "0"
    SUGridVListItem2.Text = "Não"
    SUGridColumn2.VList.Add(SUGridVListItem1)
    SUGridColumn2.VList.Add(SUGridVListItem2)
    SUGridColumn2.VListDefault = 1
    SUGridColumn2.VListStyle = 17
    SUGridColumn2.VListTranslate = True
    SUGridColumn2.VListType = SUControls.SUGridVListType.Simple
    SUGridColumn2.Width = 8
    SUGridColumn2.ZeroIsValid = False
    SUGridLayout1.Columns.Add(SUGridColumn1)
    SUGridLayout1.Columns.Add(SUGridColumn2)
    Me.tgrCampoBoletim.Layouts.Add(SUGridLayout1)
    Me.tgrCampoBoletim.LineInsertType = SUControls.SUGridLineInsertType.End
    Me.tgrCampoBoletim.Location = New System.Drawing.Point(296, 83)
    Me.tgrCampoBoletim.Name = "tgrCampoBoletim"
    Me.tgrCampoBoletim.Size = New System.Drawing.Size(261, 160)
    Me.tgrCampoBoletim.TabIndex = 1
    '
    'tgrTipoCadastro
    '
    Me.tgrTipoCadastro.AutoRedraw = True
    Me.tgrTipoCadastro.Editable = True
    Me.tgrTipoCadastro.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.tgrTipoCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tgrTipoCadastro.KeyPreview = True
    SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn3.Header = "Tipo de Cadastro"
    SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn3.Length = 30
    SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn3.VListStyle = 0
    SUGridColumn3.Width = 30
    SUGridColumn3.ZeroIsValid = False
    SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn4.Editable = True
    SUGridColumn4.Header = "Acesso?"
    SUGridColumn4.Length = 3
    SUGridColumn4.Required = True
    SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridVListItem3.Data = "Consulta"
    SUGridVListItem3.Text = "Consulta"
    SUGridVListItem4.Data = "Total"
    SUGridVListItem4.Text = "Total"
    SUGridVListItem5.Data = "Não"
    SUGridVListItem5.Text = "Não"
    SUGridColumn4.VList.Add(SUGridVListItem3)
    SUGridColumn4.VList.Add(SUGridVListItem4)
    SUGridColumn4.VList.Add(SUGridVListItem5)
    SUGridColumn4.VListDefault = 1
    SUGridColumn4.VListStyle = 17
    SUGridColumn4.VListTranslate = True
    SUGridColumn4.VListType = SUControls.SUGridVListType.Simple
    SUGridColumn4.Width = 10
    SUGridColumn4.ZeroIsValid = False
    SUGridLayout2.Columns.Add(SUGridColumn3)
    SUGridLayout2.Columns.Add(SUGridColumn4)
    Me.tgrTipoCadastro.Layouts.Add(SUGridLayout2)
    Me.tgrTipoCadastro.LineInsertType = SUControls.SUGridLineInsertType.End
    Me.tgrTipoCadastro.Location = New System.Drawing.Point(16, 83)
    Me.tgrTipoCadastro.Name = "tgrTipoCadastro"
    Me.tgrTipoCadastro.Size = New System.Drawing.Size(272, 160)
    Me.tgrTipoCadastro.TabIndex = 2
    '
    'mskcdUsuario
    '
    Me.mskcdUsuario.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdUsuario.Caption = "Código do Usuário:"
    Me.mskcdUsuario.ConsiderNullAsZero = False
    Me.mskcdUsuario.DataType = SUControls.SUMaskDataType.String
    Me.mskcdUsuario.DescriptionLength = 30
    Me.mskcdUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdUsuario.HelpButton = True
    Me.mskcdUsuario.KeyPreview = True
    Me.mskcdUsuario.Location = New System.Drawing.Point(12, 51)
    Me.mskcdUsuario.Mask = "###"
    Me.mskcdUsuario.Name = "mskcdUsuario"
    Me.mskcdUsuario.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
    Me.mskcdUsuario.Size = New System.Drawing.Size(489, 20)
    Me.mskcdUsuario.TabIndex = 0
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SUButtonBarButton1.AccessKey = "G"
    SUButtonBarButton1.Default = True
    SUButtonBarButton1.Text = "Grava"
    SUButtonBarButton2.AccessKey = "E"
    SUButtonBarButton2.CausesValidation = False
    SUButtonBarButton2.Default = True
    SUButtonBarButton2.Text = "Exclui"
    SUButtonBarButton3.AccessKey = "L"
    SUButtonBarButton3.CausesValidation = False
    SUButtonBarButton3.Default = True
    SUButtonBarButton3.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(574, 39)
    Me.sbbButtonBar.TabIndex = 3
    '
    'frmSelecionaCampo
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(574, 257)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.tgrCampoBoletim)
    Me.Controls.Add(Me.tgrTipoCadastro)
    Me.Controls.Add(Me.mskcdUsuario)
    Me.HelpContextID = 490000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(136, 143)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmSelecionaCampo"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Autorização"
    CType(Me.tgrCampoBoletim, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tgrTipoCadastro, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdUsuario, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents tgrCampoBoletim As SUControls.SUGrid
  Public WithEvents tgrTipoCadastro As SUControls.SUGrid
  Public WithEvents mskcdUsuario As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
