<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInformacoesLancamento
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.mskNrAnoExercicio = New SUControls.SUMask()
        Me.mskTipoRegistro = New SUControls.SUMask()
        Me.lblInformacoesImportadas = New SUControls.SULabel()
        CType(sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(mskNrAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(mskTipoRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' sbbButtonBar
        ' 
        sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        sbbButtonBar.BackColor = SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "I"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Imprime"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Limpa"
        sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        sbbButtonBar.DialogResult = DialogResult.Cancel
        sbbButtonBar.Dock = DockStyle.Top
        sbbButtonBar.Font = New Font("Microsoft Sans Serif", 8.0F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        sbbButtonBar.HelpContextID = 372000
        sbbButtonBar.KeyPreview = True
        sbbButtonBar.Location = New Point(0, 0)
        sbbButtonBar.Name = "sbbButtonBar"
        sbbButtonBar.Size = New Size(674, 39)
        sbbButtonBar.TabIndex = 3
        ' 
        ' tgrnrCampo
        ' 
        tgrnrCampo.AutoRedraw = True
        tgrnrCampo.Editable = True
        tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        tgrnrCampo.Font = New Font("Microsoft Sans Serif", 8.0F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        tgrnrCampo.HelpContextID = 372000
        tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.Header = "Informações de Lançamento"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.HelpContextID = 372000
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 80
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 80
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Informado"
        SUGridColumn2.HelpContextID = 372000
        SUGridColumn2.Length = 15
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = ""
        SUGridVListItem2.Data = "S"
        SUGridVListItem2.Text = "Sim"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VListStyle = 17
        SUGridColumn2.VListTranslate = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.Coded
        SUGridColumn2.Width = 18
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.Visible = False
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        tgrnrCampo.Layouts.Add(SUGridLayout1)
        tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.None
        tgrnrCampo.Location = New Point(12, 118)
        tgrnrCampo.Name = "tgrnrCampo"
        tgrnrCampo.Size = New Size(651, 268)
        tgrnrCampo.TabIndex = 2
        tgrnrCampo.Tag = "0"
        ' 
        ' mskNrAnoExercicio
        ' 
        mskNrAnoExercicio.Caption = "Mês e Ano do Exercício:"
        mskNrAnoExercicio.ConsiderNullAsZero = False
        mskNrAnoExercicio.DataType = SUControls.SUMaskDataType.FormattedString
        mskNrAnoExercicio.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        mskNrAnoExercicio.HelpButton = True
        mskNrAnoExercicio.HelpContextID = 372000
        mskNrAnoExercicio.KeyPreview = True
        mskNrAnoExercicio.Location = New Point(23, 43)
        mskNrAnoExercicio.Mask = "MM/YYYY"
        mskNrAnoExercicio.Name = "mskNrAnoExercicio"
        mskNrAnoExercicio.Size = New Size(207, 20)
        mskNrAnoExercicio.TabIndex = 0
        mskNrAnoExercicio.Version = SUControls.SUMaskButton.Current
        ' 
        ' mskTipoRegistro
        ' 
        mskTipoRegistro.Alignment = SUControls.SUMaskAlignment.fraRight
        mskTipoRegistro.Caption = "Tipo de Registro:"
        mskTipoRegistro.ConsiderNullAsZero = False
        mskTipoRegistro.DataType = SUControls.SUMaskDataType.Numeric
        mskTipoRegistro.DescriptionLength = 40
        mskTipoRegistro.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        mskTipoRegistro.HelpButton = True
        mskTipoRegistro.HelpContextID = 372000
        mskTipoRegistro.KeyPreview = True
        mskTipoRegistro.Location = New Point(59, 66)
        mskTipoRegistro.Mask = "##"
        mskTipoRegistro.Name = "mskTipoRegistro"
        mskTipoRegistro.Scrollbars = SUControls.SUMaskScrollbars.All
        mskTipoRegistro.Size = New Size(581, 20)
        mskTipoRegistro.TabIndex = 1
        ' 
        ' lblInformacoesImportadas
        ' 
        lblInformacoesImportadas.BackColor = SystemColors.Control
        lblInformacoesImportadas.Font = New Font("Microsoft Sans Serif", 8.0F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblInformacoesImportadas.ForeColor = SystemColors.ControlText
        lblInformacoesImportadas.Location = New Point(14, 92)
        lblInformacoesImportadas.Name = "lblInformacoesImportadas"
        lblInformacoesImportadas.Size = New Size(645, 15)
        lblInformacoesImportadas.TabIndex = 4
        lblInformacoesImportadas.Text = "Informações importadas do CP: 5 - Cód. Despesa, 12 - Fonte de Recurso, 16 - Unid" &
    "ade Gestora e 20 - Código de Aplicação"
        ' 
        ' frmInformacoesLancamento
        ' 
        BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        CancelButton = sbbButtonBar
        ClientSize = New Size(674, 392)
        Controls.Add(sbbButtonBar)
        Controls.Add(tgrnrCampo)
        Controls.Add(mskNrAnoExercicio)
        Controls.Add(mskTipoRegistro)
        Controls.Add(lblInformacoesImportadas)
        HelpContextID = 372000
        KeyPreview = True
        Location = New Point(281, 219)
        MaxButton = False
        MDIChild = True
        Name = "frmInformacoesLancamento"
        StartPosition = FormStartPosition.Manual
        Text = "Tipo de Registro e Informações de Lançamento"
        CType(sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(mskNrAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(mskTipoRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents mskNrAnoExercicio As SUControls.SUMask
    Public WithEvents mskTipoRegistro As SUControls.SUMask
    Public WithEvents lblInformacoesImportadas As SUControls.SULabel
End Class
