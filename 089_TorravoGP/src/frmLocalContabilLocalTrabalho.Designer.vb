<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLocalContabilLocalTrabalho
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLocalContabilLocalTrabalho))
        Me.chkOrdenaLotacao = New SUControls.SUCheckBox()
        Me.lstLotaCB = New SUControls.SUListBox()
        Me.lstLotaPri = New SUControls.SUListBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.msknrAnoExercicio = New SUControls.SUMask()
        Me.lblOrg = New SUControls.SULabel()
        Me.lblReferencia = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkOrdenaLotacao
        '
        Me.chkOrdenaLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkOrdenaLotacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOrdenaLotacao.Checked = True
        Me.chkOrdenaLotacao.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOrdenaLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOrdenaLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOrdenaLotacao.Location = New System.Drawing.Point(45, 64)
        Me.chkOrdenaLotacao.Name = "chkOrdenaLotacao"
        Me.chkOrdenaLotacao.Size = New System.Drawing.Size(109, 18)
        Me.chkOrdenaLotacao.TabIndex = 8
        Me.chkOrdenaLotacao.Text = "Orde&nar Lotação:"
        Me.chkOrdenaLotacao.UseVisualStyleBackColor = False
        '
        'lstLotaCB
        '
        Me.lstLotaCB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLotaCB.Location = New System.Drawing.Point(10, 498)
        Me.lstLotaCB.Name = "lstLotaCB"
        Me.lstLotaCB.Size = New System.Drawing.Size(993, 95)
        Me.lstLotaCB.TabIndex = 3
        '
        'lstLotaPri
        '
        Me.lstLotaPri.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLotaPri.Location = New System.Drawing.Point(10, 400)
        Me.lstLotaPri.Name = "lstLotaPri"
        Me.lstLotaPri.Size = New System.Drawing.Size(993, 82)
        Me.lstLotaPri.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Imprime"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(1008, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.undefined
        SuGridColumn1.Header = "Local Contábil"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.undefined
        SuGridColumn1.HelpButton = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.undefined
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 57
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Referência"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "####0"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.undefined
        SuGridColumn2.ToolTipType = SUControls.SUGridToolTipType.Description
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 10
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Local de Trabalho"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.LeaveIfZero = True
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "###0"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.undefined
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.undefined
        SuGridColumn4.Header = "Descrição"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.undefined
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.undefined
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 56
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn5.Header = "Núm. de Func."
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn5.Length = 15
        SuGridColumn5.Required = True
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.undefined
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 13
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Header = "Incluir"
        SuGridColumn6.Length = 0
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.undefined
        SuGridVListItem1.Data = " "
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridColumn6.VList.Add(SuGridVListItem1)
        SuGridColumn6.VListDefault = 1
        SuGridColumn6.VListStyle = 16
        SuGridColumn6.VListTranslate = True
        SuGridColumn6.Width = 7
        SuGridColumn6.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        Me.tgrnrCampo.Layouts.Add(SuGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.undefined
        Me.tgrnrCampo.Location = New System.Drawing.Point(10, 98)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(993, 286)
        Me.tgrnrCampo.TabIndex = 1
        Me.tgrnrCampo.Tag = "0"
        '
        'msknrAnoExercicio
        '
        Me.msknrAnoExercicio.Caption = "Mês e Ano do Exercício:"
        Me.msknrAnoExercicio.ConsiderNullAsZero = False
        Me.msknrAnoExercicio.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrAnoExercicio.HelpButton = True
        Me.msknrAnoExercicio.KeyPreview = True
        Me.msknrAnoExercicio.Location = New System.Drawing.Point(11, 42)
        Me.msknrAnoExercicio.Mask = "MM/YYYY"
        Me.msknrAnoExercicio.Name = "msknrAnoExercicio"
        Me.msknrAnoExercicio.Scrollbars = SUControls.SUMaskScrollbars.undefined
        Me.msknrAnoExercicio.Size = New System.Drawing.Size(198, 20)
        Me.msknrAnoExercicio.TabIndex = 0
        Me.msknrAnoExercicio.Version = SUControls.SUMaskButton.Down
        '
        'lblOrg
        '
        Me.lblOrg.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrg.Enabled = False
        Me.lblOrg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrg.Location = New System.Drawing.Point(656, 68)
        Me.lblOrg.Name = "lblOrg"
        Me.lblOrg.Size = New System.Drawing.Size(153, 17)
        Me.lblOrg.TabIndex = 9
        Me.lblOrg.Text = "Organograma Contábil:"
        '
        'lblReferencia
        '
        Me.lblReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReferencia.Location = New System.Drawing.Point(12, 84)
        Me.lblReferencia.Name = "lblReferencia"
        Me.lblReferencia.Size = New System.Drawing.Size(345, 15)
        Me.lblReferencia.TabIndex = 7
        Me.lblReferencia.Text = "Referência pelo Indicador Funcional 0001 - Ref. para Contabilização"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 484)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Lotação no Organograma Contábil"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 386)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(169, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Lotação no Organograma Principal"
        '
        'frmLocalContabilLocalTrabalho
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1008, 598)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkOrdenaLotacao)
        Me.Controls.Add(Me.lstLotaCB)
        Me.Controls.Add(Me.lstLotaPri)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.msknrAnoExercicio)
        Me.Controls.Add(Me.lblOrg)
        Me.Controls.Add(Me.lblReferencia)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 742000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(133, 111)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLocalContabilLocalTrabalho"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Local Contábil com Local de Trabalho"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkOrdenaLotacao As SUControls.SUCheckBox
    Public WithEvents lstLotaCB As SUControls.SUListBox
    Public WithEvents lstLotaPri As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents msknrAnoExercicio As SUControls.SUMask
    Public WithEvents lblOrg As SUControls.SULabel
    Public WithEvents lblReferencia As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
End Class
