<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProcessoAdmPrincipal
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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

    Public WithEvents trgOrgao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents asPainelProcesso As Torravo.AS.asPainelProcesso
    Public WithEvents lblMensagem As SUControls.SULabel
    Friend WithEvents pnlAgrupamento As SUControls.SUPanel
    Friend WithEvents pnlAgrupamentoProcessoAdm As SUControls.SUPanel
    Friend WithEvents lblAgrupamentoProcessoAdm As SUControls.SULabel
    Friend WithEvents pnlAgrupamentoOrgao As SUControls.SUPanel
    Friend WithEvents lblAgrupamentoOrgao As SUControls.SULabel
    Friend WithEvents pnlChave1Doc As SUControls.SUPanel
    Friend WithEvents fraChave1Doc As SUControls.SUFrame
    Friend WithEvents mskChave1Doc As SUControls.SUMask

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProcessoAdmPrincipal))
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuButtonBarButton0 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgOrgao = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.asPainelProcesso = New Torravo.AS.asPainelProcesso
        Me.lblMensagem = New SUControls.SULabel
        Me.pnlAgrupamento = New SUControls.SUPanel
        Me.pnlAgrupamentoProcessoAdm = New SUControls.SUPanel
        Me.lblAgrupamentoProcessoAdm = New SUControls.SULabel
        Me.pnlAgrupamentoOrgao = New SUControls.SUPanel
        Me.lblAgrupamentoOrgao = New SUControls.SULabel
        Me.pnlChave1Doc = New SUControls.SUPanel
        Me.fraChave1Doc = New SUControls.SUFrame
        Me.mskChave1Doc = New SUControls.SUMask
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.asPainelProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAgrupamento.SuspendLayout()
        Me.pnlAgrupamentoProcessoAdm.SuspendLayout()
        Me.pnlAgrupamentoOrgao.SuspendLayout()
        Me.pnlChave1Doc.SuspendLayout()
        Me.fraChave1Doc.SuspendLayout()
        CType(Me.mskChave1Doc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgOrgao
        '
        Me.trgOrgao.AutoRedraw = True
        Me.trgOrgao.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trgOrgao.Editable = True
        Me.trgOrgao.FillStyle = 0
        Me.trgOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOrgao.KeyPreview = True
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.sugDTNumeric
        SuGridColumn10.Header = "Exercício"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "####"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sugSBNone
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 8
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.sugDTNumeric
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Código"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn1.HelpButton = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "########"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugSBNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 7
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Header = "Nome do Órgão"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sugSBNone
        SuGridColumn2.ToolTipType = SUControls.SUGridToolTipType.sugTTFULL
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 35
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Nº Requisição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 20
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sugSBNone
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Nº Protocolo"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 15
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sugSBNone
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.sugDTNumeric
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Ano"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "####"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sugSBNone
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 5
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.sugDTNumeric
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Mês"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "##"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sugSBNone
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 4
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.sugDTNumeric
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Processo"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "######"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sugSBNone
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 12
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.sugDTNumeric
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Principal"
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sugSBNone
        SuGridVListItem1.Data = "0"
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "-1"
        SuGridVListItem2.Picture = CType(resources.GetObject("SuGridVListItem2.Picture"), System.Drawing.Image)
        SuGridVListItem2.Text = ""
        SuGridColumn8.VList.Add(SuGridVListItem1)
        SuGridColumn8.VList.Add(SuGridVListItem2)
        SuGridColumn8.VListCycle = True
        SuGridColumn8.VListDefault = 1
        SuGridColumn8.VListStyle = 80
        SuGridColumn8.VListTranslate = True
        SuGridColumn8.Width = 7
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Módulo 1Doc"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sugSBNone
        SuGridColumn9.Visible = False
        SuGridColumn9.VListStyle = 17
        SuGridColumn9.VListTranslate = True
        SuGridColumn9.VListType = SUControls.SUGridVListType.sugVLTText
        SuGridColumn9.Width = 18
        SuGridColumn9.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn10)
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        Me.trgOrgao.Layouts.Add(SuGridLayout1)
        Me.trgOrgao.Location = New System.Drawing.Point(0, 98)
        Me.trgOrgao.Name = "trgOrgao"
        Me.trgOrgao.Size = New System.Drawing.Size(817, 202)
        Me.trgOrgao.TabIndex = 2
        Me.trgOrgao.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton0.AccessKey = "G"
        SuButtonBarButton0.Default = True
        SuButtonBarButton0.Text = "Grava"
        SuButtonBarButton1.AccessKey = "E"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Exclui"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Consulta"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "D"
        SuButtonBarButton4.Picture = Global.Torravo.LC.My.Resources.Resources._1DocRefresh
        SuButtonBarButton4.Text = "Atualiza Módulos 1Doc"
        SuButtonBarButton4.Visible = False
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton0)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(817, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'asPainelProcesso
        '
        Me.asPainelProcesso.Align = 1
        Me.asPainelProcesso.AutoRedraw = True
        Me.asPainelProcesso.BackColor = System.Drawing.Color.White
        Me.asPainelProcesso.Dock = System.Windows.Forms.DockStyle.Top
        Me.asPainelProcesso.FillStyle = 0
        Me.asPainelProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.asPainelProcesso.Location = New System.Drawing.Point(0, 39)
        Me.asPainelProcesso.Name = "asPainelProcesso"
        Me.asPainelProcesso.Size = New System.Drawing.Size(817, 23)
        Me.asPainelProcesso.TabIndex = 3
        Me.asPainelProcesso.TabStop = False
        '
        'lblMensagem
        '
        Me.lblMensagem.AutoSize = True
        Me.lblMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagem.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMensagem.Location = New System.Drawing.Point(0, 62)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Padding = New System.Windows.Forms.Padding(0, 5, 0, 3)
        Me.lblMensagem.Size = New System.Drawing.Size(446, 21)
        Me.lblMensagem.TabIndex = 1
        Me.lblMensagem.Text = "Deverá ser definido um Processo Administrativo Principal para este processo."
        '
        'pnlAgrupamento
        '
        Me.pnlAgrupamento.Controls.Add(Me.pnlAgrupamentoProcessoAdm)
        Me.pnlAgrupamento.Controls.Add(Me.pnlAgrupamentoOrgao)
        Me.pnlAgrupamento.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAgrupamento.Location = New System.Drawing.Point(0, 83)
        Me.pnlAgrupamento.Name = "pnlAgrupamento"
        Me.pnlAgrupamento.Size = New System.Drawing.Size(817, 15)
        Me.pnlAgrupamento.TabIndex = 4
        '
        'pnlAgrupamentoProcessoAdm
        '
        Me.pnlAgrupamentoProcessoAdm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAgrupamentoProcessoAdm.Controls.Add(Me.lblAgrupamentoProcessoAdm)
        Me.pnlAgrupamentoProcessoAdm.Location = New System.Drawing.Point(500, 0)
        Me.pnlAgrupamentoProcessoAdm.Name = "pnlAgrupamentoProcessoAdm"
        Me.pnlAgrupamentoProcessoAdm.Size = New System.Drawing.Size(317, 41)
        Me.pnlAgrupamentoProcessoAdm.TabIndex = 1
        '
        'lblAgrupamentoProcessoAdm
        '
        Me.lblAgrupamentoProcessoAdm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAgrupamentoProcessoAdm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAgrupamentoProcessoAdm.Location = New System.Drawing.Point(0, 0)
        Me.lblAgrupamentoProcessoAdm.Name = "lblAgrupamentoProcessoAdm"
        Me.lblAgrupamentoProcessoAdm.Size = New System.Drawing.Size(315, 39)
        Me.lblAgrupamentoProcessoAdm.TabIndex = 1
        Me.lblAgrupamentoProcessoAdm.Text = "Processo Administrativo"
        Me.lblAgrupamentoProcessoAdm.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlAgrupamentoOrgao
        '
        Me.pnlAgrupamentoOrgao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAgrupamentoOrgao.Controls.Add(Me.lblAgrupamentoOrgao)
        Me.pnlAgrupamentoOrgao.Location = New System.Drawing.Point(0, 0)
        Me.pnlAgrupamentoOrgao.Name = "pnlAgrupamentoOrgao"
        Me.pnlAgrupamentoOrgao.Size = New System.Drawing.Size(501, 42)
        Me.pnlAgrupamentoOrgao.TabIndex = 0
        '
        'lblAgrupamentoOrgao
        '
        Me.lblAgrupamentoOrgao.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAgrupamentoOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAgrupamentoOrgao.Location = New System.Drawing.Point(0, 0)
        Me.lblAgrupamentoOrgao.Name = "lblAgrupamentoOrgao"
        Me.lblAgrupamentoOrgao.Size = New System.Drawing.Size(499, 40)
        Me.lblAgrupamentoOrgao.TabIndex = 0
        Me.lblAgrupamentoOrgao.Text = "Órgão"
        Me.lblAgrupamentoOrgao.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlChave1Doc
        '
        Me.pnlChave1Doc.Controls.Add(Me.fraChave1Doc)
        Me.pnlChave1Doc.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlChave1Doc.Location = New System.Drawing.Point(0, 300)
        Me.pnlChave1Doc.Name = "pnlChave1Doc"
        Me.pnlChave1Doc.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.pnlChave1Doc.Size = New System.Drawing.Size(817, 59)
        Me.pnlChave1Doc.TabIndex = 6
        Me.pnlChave1Doc.Visible = False
        '
        'fraChave1Doc
        '
        Me.fraChave1Doc.Controls.Add(Me.mskChave1Doc)
        Me.fraChave1Doc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraChave1Doc.Location = New System.Drawing.Point(0, 6)
        Me.fraChave1Doc.Name = "fraChave1Doc"
        Me.fraChave1Doc.Size = New System.Drawing.Size(817, 53)
        Me.fraChave1Doc.TabIndex = 6
        Me.fraChave1Doc.TabStop = False
        Me.fraChave1Doc.Text = "Chave 1Doc"
        '
        'mskChave1Doc
        '
        Me.mskChave1Doc.BackColor = System.Drawing.SystemColors.Control
        Me.mskChave1Doc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mskChave1Doc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskChave1Doc.KeyPreview = True
        Me.mskChave1Doc.Location = New System.Drawing.Point(3, 16)
        Me.mskChave1Doc.Locked6 = True
        Me.mskChave1Doc.MaxLength = 32767
        Me.mskChave1Doc.MultiLine = True
        Me.mskChave1Doc.Name = "mskChave1Doc"
        Me.mskChave1Doc.SelectionMode = SUControls.SUMaskSelectionMode.sumTERMINATOR
        Me.mskChave1Doc.Size = New System.Drawing.Size(811, 34)
        Me.mskChave1Doc.TabIndex = 2
        '
        'frmProcessoAdmPrincipal
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(817, 359)
        Me.Controls.Add(Me.trgOrgao)
        Me.Controls.Add(Me.pnlChave1Doc)
        Me.Controls.Add(Me.pnlAgrupamento)
        Me.Controls.Add(Me.lblMensagem)
        Me.Controls.Add(Me.asPainelProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(172, 199)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmProcessoAdmPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Processo Administrativo Principal"
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.asPainelProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAgrupamento.ResumeLayout(False)
        Me.pnlAgrupamentoProcessoAdm.ResumeLayout(False)
        Me.pnlAgrupamentoOrgao.ResumeLayout(False)
        Me.pnlChave1Doc.ResumeLayout(False)
        Me.fraChave1Doc.ResumeLayout(False)
        CType(Me.mskChave1Doc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
