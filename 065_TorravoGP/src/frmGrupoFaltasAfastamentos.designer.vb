Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrupoFaltasAfastamentos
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

    'OBSERVAÇÃO: o procedimento a seguir é necessário pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrupoFaltasAfastamentos))
        Me.lstUtilizacao = New SUControls.SUListBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgGrupoDeAte = New SUControls.SUGrid
        Me.trgGrupoFaltaAfas = New SUControls.SUGrid
        Me.mskDescricao = New SUControls.SUMask
        Me.mskcdGrupo = New SUControls.SUMask
        Me.cmdUltimoCodigo = New SUControls.SUFocusButton
        Me.cmdPrimeiroCodigo = New SUControls.SUFocusButton
        Me.cmdAnteriorCodigo = New SUControls.SUFocusButton
        Me.cmdProximoCodigo = New SUControls.SUFocusButton
        Me.lblUtilizacao = New SUControls.SULabel
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGrupoDeAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGrupoFaltaAfas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDescricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstUtilizacao
        '
        Me.lstUtilizacao.Appearance = VB6AppearanceConstants.vbFlat
        Me.lstUtilizacao.Enabled = False
        Me.lstUtilizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstUtilizacao.Location = New System.Drawing.Point(242, 70)
        Me.lstUtilizacao.Name = "lstUtilizacao"
        Me.lstUtilizacao.Size = New System.Drawing.Size(381, 41)
        Me.lstUtilizacao.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(898, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'trgGrupoDeAte
        '
        Me.trgGrupoDeAte.AutoRedraw = True
        Me.trgGrupoDeAte.Editable = True
        Me.trgGrupoDeAte.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrupoDeAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrupoDeAte.InsertEmptyRowOnEnter = True
        Me.trgGrupoDeAte.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.CENTERED
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.LONG_
        SuGridColumn1.Header = "De"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.CENTERED
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.CENTERED
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.LONG_
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Até"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.CENTERED
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "####"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 12
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.CENTERED
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Número de Dias"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.CENTERED
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgGrupoDeAte.Layouts.Add(SuGridLayout1)
        Me.trgGrupoDeAte.Location = New System.Drawing.Point(630, 118)
        Me.trgGrupoDeAte.MarqueeStyle = SUControls.SUGridMarqueeStyle.KeepHighlight
        Me.trgGrupoDeAte.Name = "trgGrupoDeAte"
        Me.trgGrupoDeAte.Size = New System.Drawing.Size(261, 268)
        Me.trgGrupoDeAte.TabIndex = 5
        Me.trgGrupoDeAte.UserLayout = False
        '
        'trgGrupoFaltaAfas
        '
        Me.trgGrupoFaltaAfas.AutoRedraw = True
        Me.trgGrupoFaltaAfas.Editable = True
        Me.trgGrupoFaltaAfas.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrupoFaltaAfas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrupoFaltaAfas.KeyPreview = True
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.LEFT_JUSTIFY
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.LONG_
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Tipo de Item "
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.LEFT_JUSTIFY
        SuGridColumn4.LeaveIfEmpty = True
        SuGridColumn4.LeaveIfZero = True
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "#"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.ValidateWithClick = True
        SuGridVListItem1.Data = "2"
        SuGridVListItem1.Text = "Afastamento"
        SuGridVListItem2.Data = "3"
        SuGridVListItem2.Text = "Evento"
        SuGridVListItem3.Data = "1"
        SuGridVListItem3.Text = "Falta"
        SuGridColumn4.VList.Add(SuGridVListItem1)
        SuGridColumn4.VList.Add(SuGridVListItem2)
        SuGridColumn4.VList.Add(SuGridVListItem3)
        SuGridColumn4.VListStyle = 17
        SuGridColumn4.VListTranslate = True
        SuGridColumn4.VListType = SUControls.SUGridVListType.slsComboList
        SuGridColumn4.Width = 14
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.CENTERED
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.LONG_
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Código"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.CENTERED
        SuGridColumn5.HelpButton = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "####"
        SuGridColumn5.Required = True
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 8
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.CENTERED
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.LONG_
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Intervalo"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.CENTERED
        SuGridColumn6.HelpButton = True
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "####"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 8
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.LEFT_JUSTIFY
        SuGridColumn7.Header = "Descrição"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.LEFT_JUSTIFY
        SuGridColumn7.Length = 50
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 36
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.LEFT_JUSTIFY
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.LONG_
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Períodos de Férias"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.LEFT_JUSTIFY
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem4.Data = "0"
        SuGridVListItem4.Text = ""
        SuGridVListItem5.Data = "1"
        SuGridVListItem5.Text = "Altera a Data"
        SuGridVListItem6.Data = "2"
        SuGridVListItem6.Text = "Não Altera a Data"
        SuGridColumn8.VList.Add(SuGridVListItem4)
        SuGridColumn8.VList.Add(SuGridVListItem5)
        SuGridColumn8.VList.Add(SuGridVListItem6)
        SuGridColumn8.VListDefault = 1
        SuGridColumn8.VListStyle = 17
        SuGridColumn8.VListTranslate = True
        SuGridColumn8.VListType = SUControls.SUGridVListType.slsComboList
        SuGridColumn8.Width = 13
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.CENTERED
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.LONG_
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Peso por dia de falta"
        SuGridColumn9.LeaveIfEmpty = True
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "##"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 14
        SuGridColumn9.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn4)
        SuGridLayout2.Columns.Add(SuGridColumn5)
        SuGridLayout2.Columns.Add(SuGridColumn6)
        SuGridLayout2.Columns.Add(SuGridColumn7)
        SuGridLayout2.Columns.Add(SuGridColumn8)
        SuGridLayout2.Columns.Add(SuGridColumn9)
        Me.trgGrupoFaltaAfas.Layouts.Add(SuGridLayout2)
        Me.trgGrupoFaltaAfas.Location = New System.Drawing.Point(12, 116)
        Me.trgGrupoFaltaAfas.MarqueeStyle = SUControls.SUGridMarqueeStyle.KeepHighlight
        Me.trgGrupoFaltaAfas.Name = "trgGrupoFaltaAfas"
        Me.trgGrupoFaltaAfas.RemoveEmptyRowOnExit = True
        Me.trgGrupoFaltaAfas.Size = New System.Drawing.Size(611, 268)
        Me.trgGrupoFaltaAfas.TabIndex = 4
        Me.trgGrupoFaltaAfas.UserLayout = False
        '
        'mskDescricao
        '
        Me.mskDescricao.Caption = "Descrição:"
        Me.mskDescricao.ConsiderNullAsZero = False
        Me.mskDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDescricao.KeyPreview = True
        Me.mskDescricao.Location = New System.Drawing.Point(182, 44)
        Me.mskDescricao.MaxLength = 50
        Me.mskDescricao.Name = "mskDescricao"
        Me.mskDescricao.Size = New System.Drawing.Size(441, 20)
        Me.mskDescricao.TabIndex = 1
        '
        'mskcdGrupo
        '
        Me.mskcdGrupo.Alignment = SUControls.SUMaskAlignment.CENTERED
        Me.mskcdGrupo.Caption = "Código:"
        Me.mskcdGrupo.ConsiderNullAsZero = False
        Me.mskcdGrupo.DataType = SUControls.SUMaskDataType.LONG_
        Me.mskcdGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupo.HelpButton = True
        Me.mskcdGrupo.KeyPreview = True
        Me.mskcdGrupo.Location = New System.Drawing.Point(10, 44)
        Me.mskcdGrupo.Mask = "####"
        Me.mskcdGrupo.Name = "mskcdGrupo"
        Me.mskcdGrupo.Size = New System.Drawing.Size(96, 20)
        Me.mskcdGrupo.TabIndex = 0
        '
        'cmdUltimoCodigo
        '
        Me.cmdUltimoCodigo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoCodigo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoCodigo.Image = CType(resources.GetObject("cmdUltimoCodigo.Image"), System.Drawing.Image)
        Me.cmdUltimoCodigo.Location = New System.Drawing.Point(153, 44)
        Me.cmdUltimoCodigo.Name = "cmdUltimoCodigo"
        Me.cmdUltimoCodigo.Picture = CType(resources.GetObject("cmdUltimoCodigo.Picture"), System.Drawing.Image)
        Me.cmdUltimoCodigo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoCodigo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoCodigo.TabIndex = 6
        Me.cmdUltimoCodigo.TabStop = False
        Me.cmdUltimoCodigo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoCodigo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroCodigo
        '
        Me.cmdPrimeiroCodigo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroCodigo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroCodigo.Image = CType(resources.GetObject("cmdPrimeiroCodigo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroCodigo.Location = New System.Drawing.Point(108, 44)
        Me.cmdPrimeiroCodigo.Name = "cmdPrimeiroCodigo"
        Me.cmdPrimeiroCodigo.Picture = CType(resources.GetObject("cmdPrimeiroCodigo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroCodigo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroCodigo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroCodigo.TabIndex = 7
        Me.cmdPrimeiroCodigo.TabStop = False
        Me.cmdPrimeiroCodigo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroCodigo.UseVisualStyleBackColor = False
        '
        'cmdAnteriorCodigo
        '
        Me.cmdAnteriorCodigo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAnteriorCodigo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAnteriorCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnteriorCodigo.Image = CType(resources.GetObject("cmdAnteriorCodigo.Image"), System.Drawing.Image)
        Me.cmdAnteriorCodigo.Location = New System.Drawing.Point(122, 44)
        Me.cmdAnteriorCodigo.Name = "cmdAnteriorCodigo"
        Me.cmdAnteriorCodigo.Picture = CType(resources.GetObject("cmdAnteriorCodigo.Picture"), System.Drawing.Image)
        Me.cmdAnteriorCodigo.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnteriorCodigo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAnteriorCodigo.TabIndex = 8
        Me.cmdAnteriorCodigo.TabStop = False
        Me.cmdAnteriorCodigo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAnteriorCodigo.UseVisualStyleBackColor = False
        '
        'cmdProximoCodigo
        '
        Me.cmdProximoCodigo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoCodigo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoCodigo.Image = CType(resources.GetObject("cmdProximoCodigo.Image"), System.Drawing.Image)
        Me.cmdProximoCodigo.Location = New System.Drawing.Point(138, 44)
        Me.cmdProximoCodigo.Name = "cmdProximoCodigo"
        Me.cmdProximoCodigo.Picture = CType(resources.GetObject("cmdProximoCodigo.Picture"), System.Drawing.Image)
        Me.cmdProximoCodigo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoCodigo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoCodigo.TabIndex = 9
        Me.cmdProximoCodigo.TabStop = False
        Me.cmdProximoCodigo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoCodigo.UseVisualStyleBackColor = False
        '
        'lblUtilizacao
        '
        Me.lblUtilizacao.AutoSize = True
        Me.lblUtilizacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblUtilizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUtilizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUtilizacao.Location = New System.Drawing.Point(88, 72)
        Me.lblUtilizacao.Name = "lblUtilizacao"
        Me.lblUtilizacao.Size = New System.Drawing.Size(156, 13)
        Me.lblUtilizacao.TabIndex = 2
        Me.lblUtilizacao.Text = "Utilizado na Parametrização de:"
        Me.lblUtilizacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmGrupoFaltasAfastamentos
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(898, 392)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lstUtilizacao)
        Me.Controls.Add(Me.trgGrupoDeAte)
        Me.Controls.Add(Me.trgGrupoFaltaAfas)
        Me.Controls.Add(Me.mskDescricao)
        Me.Controls.Add(Me.mskcdGrupo)
        Me.Controls.Add(Me.cmdUltimoCodigo)
        Me.Controls.Add(Me.cmdPrimeiroCodigo)
        Me.Controls.Add(Me.cmdAnteriorCodigo)
        Me.Controls.Add(Me.cmdProximoCodigo)
        Me.Controls.Add(Me.lblUtilizacao)
        Me.HelpContextID = 426000
        Me.HelpFile = frmBase.HelpFiles.Modulo_Parametrizacao
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(177, 95)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGrupoFaltasAfastamentos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Grupo de Faltas e Afastamentos"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGrupoDeAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGrupoFaltaAfas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDescricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lstUtilizacao As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgGrupoDeAte As SUControls.SUGrid
    Public WithEvents trgGrupoFaltaAfas As SUControls.SUGrid
    Public WithEvents mskDescricao As SUControls.SUMask
    Public WithEvents mskcdGrupo As SUControls.SUMask
    Public WithEvents cmdUltimoCodigo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroCodigo As SUControls.SUFocusButton
    Public WithEvents cmdAnteriorCodigo As SUControls.SUFocusButton
    Public WithEvents cmdProximoCodigo As SUControls.SUFocusButton
    Public WithEvents lblUtilizacao As SUControls.SULabel
End Class
