<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSicapOrgaoLotacao
  Inherits Torravo.GP.frmBase

  'Descartar substituições de formulário para limpar a lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()>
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
  'Ele pode ser modificado usando o Windows Form Designer.
  'Não o modifique usando o editor de códigos.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim sUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.fraLocalizacao = New SUControls.SUFrame()
    Me.optEmpresa = New SUControls.SUOptionButton()
    Me.mskCdNivel = New SUControls.SUMask()
    Me.optLotacao = New SUControls.SUOptionButton()
    Me.lblDsNivel = New SUControls.SULabel()
    Me.fraComposicao = New SUControls.SUFrame()
    Me.chkAbreviado = New SUControls.SUCheckBox()
    Me.chkNome = New SUControls.SUCheckBox()
    Me.chkCodigo = New SUControls.SUCheckBox()
    Me.optComMascara = New SUControls.SUOptionButton()
    Me.optSemMascara = New SUControls.SUOptionButton()
    Me.trgOrgao = New SUControls.SUGrid()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.fraLocalizacao.SuspendLayout()
    CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraComposicao.SuspendLayout()
    CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'fraLocalizacao
    '
    Me.fraLocalizacao.BackColor = System.Drawing.SystemColors.Control
    Me.fraLocalizacao.Controls.Add(Me.optEmpresa)
    Me.fraLocalizacao.Controls.Add(Me.mskCdNivel)
    Me.fraLocalizacao.Controls.Add(Me.optLotacao)
    Me.fraLocalizacao.Controls.Add(Me.lblDsNivel)
    Me.fraLocalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraLocalizacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraLocalizacao.Location = New System.Drawing.Point(5, 41)
    Me.fraLocalizacao.Name = "fraLocalizacao"
    Me.fraLocalizacao.Size = New System.Drawing.Size(476, 126)
    Me.fraLocalizacao.TabIndex = 2
    Me.fraLocalizacao.TabStop = False
    Me.fraLocalizacao.Text = "Indicação por"
    '
    'optEmpresa
    '
    Me.optEmpresa.BackColor = System.Drawing.SystemColors.Control
    Me.optEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optEmpresa.HelpContextID = 273010
    Me.optEmpresa.Location = New System.Drawing.Point(10, 30)
    Me.optEmpresa.Name = "optEmpresa"
    Me.optEmpresa.Size = New System.Drawing.Size(107, 18)
    Me.optEmpresa.TabIndex = 0
    Me.optEmpresa.Text = "E&mpresa"
    Me.optEmpresa.UseVisualStyleBackColor = False
    '
    'mskCdNivel
    '
    Me.mskCdNivel.Caption = "Nível:"
    Me.mskCdNivel.ConsiderNullAsZero = False
    Me.mskCdNivel.DataType = SUControls.SUMaskDataType.Smallint
    Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdNivel.HelpButton = True
    Me.mskCdNivel.HelpContextID = 273020
    Me.mskCdNivel.KeyPreview = True
    Me.mskCdNivel.Location = New System.Drawing.Point(32, 90)
    Me.mskCdNivel.Mask = "##"
    Me.mskCdNivel.Name = "mskCdNivel"
    Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.Z
    Me.mskCdNivel.Size = New System.Drawing.Size(100, 20)
    Me.mskCdNivel.TabIndex = 2
    Me.mskCdNivel.Visible = False
    '
    'optLotacao
    '
    Me.optLotacao.BackColor = System.Drawing.SystemColors.Control
    Me.optLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optLotacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optLotacao.HelpContextID = 273015
    Me.optLotacao.Location = New System.Drawing.Point(10, 65)
    Me.optLotacao.Name = "optLotacao"
    Me.optLotacao.Size = New System.Drawing.Size(98, 19)
    Me.optLotacao.TabIndex = 1
    Me.optLotacao.Text = "L&otação"
    Me.optLotacao.UseVisualStyleBackColor = False
    '
    'lblDsNivel
    '
    Me.lblDsNivel.BackColor = System.Drawing.Color.White
    Me.lblDsNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDsNivel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDsNivel.Location = New System.Drawing.Point(135, 90)
    Me.lblDsNivel.Name = "lblDsNivel"
    Me.lblDsNivel.Size = New System.Drawing.Size(336, 18)
    Me.lblDsNivel.TabIndex = 10
    Me.lblDsNivel.Visible = False
    '
    'fraComposicao
    '
    Me.fraComposicao.BackColor = System.Drawing.SystemColors.Control
    Me.fraComposicao.Controls.Add(Me.chkAbreviado)
    Me.fraComposicao.Controls.Add(Me.chkNome)
    Me.fraComposicao.Controls.Add(Me.chkCodigo)
    Me.fraComposicao.Controls.Add(Me.optComMascara)
    Me.fraComposicao.Controls.Add(Me.optSemMascara)
    Me.fraComposicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraComposicao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraComposicao.Location = New System.Drawing.Point(485, 41)
    Me.fraComposicao.Name = "fraComposicao"
    Me.fraComposicao.Size = New System.Drawing.Size(136, 126)
    Me.fraComposicao.TabIndex = 4
    Me.fraComposicao.TabStop = False
    Me.fraComposicao.Text = "Composto de"
    '
    'chkAbreviado
    '
    Me.chkAbreviado.BackColor = System.Drawing.SystemColors.Control
    Me.chkAbreviado.Enabled = False
    Me.chkAbreviado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkAbreviado.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkAbreviado.HelpContextID = 273045
    Me.chkAbreviado.Location = New System.Drawing.Point(35, 105)
    Me.chkAbreviado.Name = "chkAbreviado"
    Me.chkAbreviado.Size = New System.Drawing.Size(106, 18)
    Me.chkAbreviado.TabIndex = 8
    Me.chkAbreviado.Text = "Sigla L&otação"
    Me.chkAbreviado.UseVisualStyleBackColor = False
    '
    'chkNome
    '
    Me.chkNome.BackColor = System.Drawing.SystemColors.Control
    Me.chkNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkNome.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkNome.HelpContextID = 273040
    Me.chkNome.Location = New System.Drawing.Point(15, 85)
    Me.chkNome.Name = "chkNome"
    Me.chkNome.Size = New System.Drawing.Size(127, 18)
    Me.chkNome.TabIndex = 7
    Me.chkNome.Text = "&Nome Lotação"
    Me.chkNome.UseVisualStyleBackColor = False
    '
    'chkCodigo
    '
    Me.chkCodigo.BackColor = System.Drawing.SystemColors.Control
    Me.chkCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkCodigo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkCodigo.HelpContextID = 273025
    Me.chkCodigo.Location = New System.Drawing.Point(15, 20)
    Me.chkCodigo.Name = "chkCodigo"
    Me.chkCodigo.Size = New System.Drawing.Size(126, 18)
    Me.chkCodigo.TabIndex = 4
    Me.chkCodigo.Text = "&Código Lotação"
    Me.chkCodigo.UseVisualStyleBackColor = False
    '
    'optComMascara
    '
    Me.optComMascara.BackColor = System.Drawing.SystemColors.Control
    Me.optComMascara.Enabled = False
    Me.optComMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optComMascara.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optComMascara.HelpContextID = 273030
    Me.optComMascara.Location = New System.Drawing.Point(35, 40)
    Me.optComMascara.Name = "optComMascara"
    Me.optComMascara.Size = New System.Drawing.Size(108, 18)
    Me.optComMascara.TabIndex = 5
    Me.optComMascara.TabStop = True
    Me.optComMascara.Text = "Com Másca&ra"
    Me.optComMascara.UseVisualStyleBackColor = False
    '
    'optSemMascara
    '
    Me.optSemMascara.BackColor = System.Drawing.SystemColors.Control
    Me.optSemMascara.Enabled = False
    Me.optSemMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optSemMascara.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optSemMascara.HelpContextID = 273030
    Me.optSemMascara.Location = New System.Drawing.Point(35, 60)
    Me.optSemMascara.Name = "optSemMascara"
    Me.optSemMascara.Size = New System.Drawing.Size(106, 19)
    Me.optSemMascara.TabIndex = 6
    Me.optSemMascara.TabStop = True
    Me.optSemMascara.Text = "Sem Má&scara"
    Me.optSemMascara.UseVisualStyleBackColor = False
    '
    'trgOrgao
    '
    Me.trgOrgao.AutoRedraw = True
    Me.trgOrgao.Editable = True
    Me.trgOrgao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.trgOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgOrgao.HelpContextID = 273050
    Me.trgOrgao.KeyPreview = True
    SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn4.Header = "Lotação"
    SUGridColumn4.LeaveIfEmpty = True
    SUGridColumn4.LeaveIfZero = True
    SUGridColumn4.Length = 0
    SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridVListItem1.Data = "A"
    SUGridVListItem1.Text = "A"
    SUGridVListItem2.Data = "S"
    SUGridVListItem2.Text = "S"
    SUGridColumn4.VList.Add(SUGridVListItem1)
    SUGridColumn4.VList.Add(SUGridVListItem2)
    SUGridColumn4.VListDefault = 1
    SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.Normal
    SUGridColumn4.Width = 26
    SUGridColumn4.ZeroIsValid = False
    SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn5.Header = "Nome"
    SUGridColumn5.Length = 0
    SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.Normal
    SUGridColumn5.Width = 31
    SUGridColumn5.ZeroIsValid = False
    SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn6.Editable = True
    SUGridColumn6.Header = "Centro Custo "
    SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn6.Length = 40
    SUGridColumn6.Required = True
    SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridVListItem3.Data = "A"
    SUGridVListItem3.Text = "N"
    sUGridVListItem4.Data = "O"
    sUGridVListItem4.Text = "O"
    SUGridColumn6.VList.Add(SUGridVListItem3)
    SUGridColumn6.VList.Add(sUGridVListItem4)
    SUGridColumn6.VListDefault = 1
    SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.Normal
    SUGridColumn6.Width = 24
    SUGridColumn6.ZeroIsValid = False
    SUGridLayout2.Columns.Add(SUGridColumn4)
    SUGridLayout2.Columns.Add(SUGridColumn5)
    SUGridLayout2.Columns.Add(SUGridColumn6)
    Me.trgOrgao.Layouts.Add(SUGridLayout2)
    Me.trgOrgao.LineInsertType = SUControls.SUGridLineInsertType.[Default]
    Me.trgOrgao.Location = New System.Drawing.Point(4, 173)
    Me.trgOrgao.Name = "trgOrgao"
    Me.trgOrgao.RemoveEmptyRowOnExit = True
    Me.trgOrgao.Size = New System.Drawing.Size(617, 196)
    Me.trgOrgao.TabIndex = 9
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "G"
    SuButtonBarButton1.[Default] = True
    SuButtonBarButton1.Enabled = False
    SuButtonBarButton1.Text = "Grava"
    SuButtonBarButton2.AccessKey = "E"
    SuButtonBarButton2.CausesValidation = False
    SuButtonBarButton2.[Default] = True
    SuButtonBarButton2.Text = "Exclui"
    SuButtonBarButton3.AccessKey = "L"
    SuButtonBarButton3.CausesValidation = False
    SuButtonBarButton3.[Default] = True
    SuButtonBarButton3.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
    Me.sbbButtonBar.TabIndex = 12
    '
    'frmSicapOrgaoLotacao
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(628, 375)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.fraLocalizacao)
    Me.Controls.Add(Me.fraComposicao)
    Me.Controls.Add(Me.trgOrgao)
    Me.HelpContextID = 273000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(187, 142)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmSicapOrgaoLotacao"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Centro Custo"
    Me.fraLocalizacao.ResumeLayout(False)
    CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraComposicao.ResumeLayout(False)
    CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents fraLocalizacao As SUControls.SUFrame
  Public WithEvents optEmpresa As SUControls.SUOptionButton
  Public WithEvents mskCdNivel As SUControls.SUMask
  Public WithEvents optLotacao As SUControls.SUOptionButton
  Public WithEvents lblDsNivel As SUControls.SULabel
  Public WithEvents fraComposicao As SUControls.SUFrame
  Public WithEvents chkAbreviado As SUControls.SUCheckBox
  Public WithEvents chkNome As SUControls.SUCheckBox
  Public WithEvents chkCodigo As SUControls.SUCheckBox
  Public WithEvents optComMascara As SUControls.SUOptionButton
  Public WithEvents optSemMascara As SUControls.SUOptionButton
  Public WithEvents trgOrgao As SUControls.SUGrid
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
