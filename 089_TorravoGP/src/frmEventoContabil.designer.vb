Partial Class frmEventoContabil
    Inherits Torravo.GP.frmBase

    Private components As System.ComponentModel.IContainer

    'Note: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEventoContabil))
        Dim SuButtonBarButton13 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton14 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton15 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton16 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton17 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.tgrnrCampo = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.ocxUGPM = New SUControls.SUMask
        Me.msknrAnoExercicio = New SUControls.SUMask
        Me.lblReferencia = New SUControls.SULabel
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxUGPM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HelpContextID = 371000
        Me.tgrnrCampo.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.gcdtLong
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Código"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.gsbVertical
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 6
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Verba Contábil"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 50
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.gsbVertical
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 32
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.gcdtLong
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Tipo de Registro"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn3.HelpButton = True
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "##"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.gsbVertical
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 13
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.Header = "Descrição"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 50
        SuGridColumn4.Mask = " "
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.gsbVertical
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 35
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.gcdtLong
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Verba de Retenção"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn5.HelpButton = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "####"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.gsbVertical
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 16
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.Header = "Descrição da Retenção"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn6.Length = 50
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.gsbVertical
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 41
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.gcdtLong
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Referência"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn7.HelpButton = True
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "###0"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.gsbVertical
        SuGridColumn7.ToolTipType = SUControls.SUGridToolTipType.gtttFunction
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 9
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.gcdtLong
        SuGridColumn8.Editable = True
        SuGridColumn8.FetchAttributes = True
        SuGridColumn8.Header = "Categoria Econômica"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn8.HelpButton = True
        SuGridColumn8.LeaveIfEmpty = True
        SuGridColumn8.LeaveIfZero = True
        SuGridColumn8.Length = 0
        SuGridColumn8.Mask = "####"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.gsbVertical
        SuGridColumn8.ToolTipType = SUControls.SUGridToolTipType.gtttFunction
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 19
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Natureza"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn9.Length = 1
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.gsbVertical
        SuGridVListItem7.Data = " "
        SuGridVListItem7.Text = ""
        SuGridVListItem8.Data = "C"
        SuGridVListItem8.Text = "Crédito"
        SuGridVListItem9.Data = "D"
        SuGridVListItem9.Text = "Débito"
        SuGridColumn9.VList.Add(SuGridVListItem7)
        SuGridColumn9.VList.Add(SuGridVListItem8)
        SuGridColumn9.VList.Add(SuGridVListItem9)
        SuGridColumn9.VListStyle = 17
        SuGridColumn9.VListTranslate = True
        SuGridColumn9.VListType = SUControls.SUGridVListType.gvlNone
        SuGridColumn9.Width = 10
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Header = "Incluir"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.gsbVertical
        SuGridVListItem10.Data = " "
        SuGridVListItem10.Picture = CType(resources.GetObject("SuGridVListItem4.Picture"), System.Drawing.Image)
        SuGridVListItem10.Text = ""
        SuGridColumn10.VList.Add(SuGridVListItem10)
        SuGridColumn10.VListDefault = 1
        SuGridColumn10.VListStyle = 16
        SuGridColumn10.VListTranslate = True
        SuGridColumn10.Width = 6
        SuGridColumn10.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn10)
        Me.tgrnrCampo.Layouts.Add(SuGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.gitDefault
        Me.tgrnrCampo.Location = New System.Drawing.Point(10, 96)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(1147, 323)
        Me.tgrnrCampo.TabIndex = 2
        Me.tgrnrCampo.Tag = "0"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton13.AccessKey = "G"
        SuButtonBarButton13.Default = True
        SuButtonBarButton13.Text = "Grava"
        SuButtonBarButton14.AccessKey = "E"
        SuButtonBarButton14.CausesValidation = False
        SuButtonBarButton14.Default = True
        SuButtonBarButton14.Text = "Exclui"
        SuButtonBarButton15.AccessKey = "I"
        SuButtonBarButton15.CausesValidation = False
        SuButtonBarButton15.Default = True
        SuButtonBarButton15.Text = "Imprime"
        SuButtonBarButton16.AccessKey = "A"
        SuButtonBarButton16.CausesValidation = False
        SuButtonBarButton16.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton16.Text = "Atualiza Verbas"
        SuButtonBarButton17.AccessKey = "L"
        SuButtonBarButton17.CausesValidation = False
        SuButtonBarButton17.Default = True
        SuButtonBarButton17.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton13)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton14)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton15)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton16)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton17)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1163, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'ocxUGPM
        '
        Me.ocxUGPM.Alignment = SUControls.SUMaskAlignment.gmaLeftCenter
        Me.ocxUGPM.Caption = "Unidade Gestora da Prefeitura:"
        Me.ocxUGPM.ConsiderNullAsZero = False
        Me.ocxUGPM.DataType = SUControls.SUMaskDataType.gdtlong
        Me.ocxUGPM.DescriptionLength = 30
        Me.ocxUGPM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxUGPM.HelpButton = True
        Me.ocxUGPM.HelpContextID = 371000
        Me.ocxUGPM.KeyPreview = True
        Me.ocxUGPM.Location = New System.Drawing.Point(12, 72)
        Me.ocxUGPM.Mask = "###0"
        Me.ocxUGPM.Name = "ocxUGPM"
        Me.ocxUGPM.Scrollbars = SUControls.SUMaskScrollbars.gmsNone
        Me.ocxUGPM.Size = New System.Drawing.Size(564, 20)
        Me.ocxUGPM.TabIndex = 1
        '
        'msknrAnoExercicio
        '
        Me.msknrAnoExercicio.Caption = "Mês e Ano do Exercício:"
        Me.msknrAnoExercicio.ConsiderNullAsZero = False
        Me.msknrAnoExercicio.DataType = SUControls.SUMaskDataType.gdtDate
        Me.msknrAnoExercicio.DescriptionLength = 40
        Me.msknrAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrAnoExercicio.HelpButton = True
        Me.msknrAnoExercicio.HelpContextID = 378000
        Me.msknrAnoExercicio.KeyPreview = True
        Me.msknrAnoExercicio.Location = New System.Drawing.Point(40, 48)
        Me.msknrAnoExercicio.Mask = "MM/YYYY"
        Me.msknrAnoExercicio.Name = "msknrAnoExercicio"
        Me.msknrAnoExercicio.Scrollbars = SUControls.SUMaskScrollbars.gmsNone
        Me.msknrAnoExercicio.Size = New System.Drawing.Size(646, 20)
        Me.msknrAnoExercicio.TabIndex = 0
        Me.msknrAnoExercicio.Version = SUControls.SUMaskButton.gmbCalendar
        '
        'lblReferencia
        '
        Me.lblReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReferencia.Location = New System.Drawing.Point(592, 75)
        Me.lblReferencia.Name = "lblReferencia"
        Me.lblReferencia.Size = New System.Drawing.Size(385, 17)
        Me.lblReferencia.TabIndex = 4
        '
        'frmEventoContabil
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1163, 431)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.ocxUGPM)
        Me.Controls.Add(Me.msknrAnoExercicio)
        Me.Controls.Add(Me.lblReferencia)
        Me.HelpContextID = 371000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(29, 162)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEventoContabil"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verba Contábil"
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxUGPM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ocxUGPM As SUControls.SUMask
    Public WithEvents msknrAnoExercicio As SUControls.SUMask
    Public WithEvents lblReferencia As SUControls.SULabel
End Class
