<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNivelLancamento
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
    'Pode ser modificado utilizando-se o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNivelLancamento))
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton22 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton23 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.mskCdTipoIntegracao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdNivelEstruturaLancamento = New SUControls.SUMask()
        Me.mskNrAnoExercicio = New SUControls.SUMask()
        Me.tgrnrCampo = New SUControls.SUGrid()
        CType(Me.mskCdTipoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskCdNivelEstruturaLancamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrnrCampo.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskCdTipoIntegracao
        '
        Me.mskCdTipoIntegracao.Alignment = SUControls.SUMaskAlignment.cdLeft
        Me.mskCdTipoIntegracao.Caption = "Tipo de Integração:"
        Me.mskCdTipoIntegracao.ConsiderNullAsZero = False
        Me.mskCdTipoIntegracao.DataType = SUControls.SUMaskDataType.cdNumbers
        Me.mskCdTipoIntegracao.DescriptionLength = 30
        Me.mskCdTipoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoIntegracao.HelpButton = True
        Me.mskCdTipoIntegracao.HelpContextID = 370001
        Me.mskCdTipoIntegracao.Location = New System.Drawing.Point(42, 42)
        Me.mskCdTipoIntegracao.Mask = "##"
        Me.mskCdTipoIntegracao.Name = "mskCdTipoIntegracao"
        Me.mskCdTipoIntegracao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTipoIntegracao.Size = New System.Drawing.Size(483, 19)
        Me.mskCdTipoIntegracao.TabIndex = 0
        Me.mskCdTipoIntegracao.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton22)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton23)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(536, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'SUButtonBarButton4
        '
        SUButtonBarButton4.AccessKey = "G"
        SUButtonBarButton4.CausesValidation = True
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Name = "sbbButtonBar_B01"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Grava"
        SUButtonBarButton4.Visible = True
        '
        'SUButtonBarButton8
        '
        SUButtonBarButton8.AccessKey = "E"
        SUButtonBarButton8.CausesValidation = False
        SUButtonBarButton8.Default = True
        SUButtonBarButton8.Enabled = False
        SUButtonBarButton8.Name = "sbbButtonBar_B02"
        SUButtonBarButton8.SeparatorAfter = False
        SUButtonBarButton8.Tag = ""
        SUButtonBarButton8.Text = "Exclui"
        SUButtonBarButton8.Visible = True
        '
        'SUButtonBarButton22
        '
        SUButtonBarButton22.AccessKey = "I"
        SUButtonBarButton22.CausesValidation = False
        SUButtonBarButton22.Default = True
        SUButtonBarButton22.Enabled = True
        SUButtonBarButton22.Name = "sbbButtonBar_B03"
        SUButtonBarButton22.SeparatorAfter = False
        SUButtonBarButton22.Tag = ""
        SUButtonBarButton22.Text = "Imprime"
        SUButtonBarButton22.Visible = True
        '
        'SUButtonBarButton23
        '
        SUButtonBarButton23.AccessKey = "L"
        SUButtonBarButton23.CausesValidation = False
        SUButtonBarButton23.Default = True
        SUButtonBarButton23.Enabled = True
        SUButtonBarButton23.Name = "sbbButtonBar_B04"
        SUButtonBarButton23.SeparatorAfter = False
        SUButtonBarButton23.Tag = ""
        SUButtonBarButton23.Text = "Limpa"
        SUButtonBarButton23.Visible = True
        '
        'mskCdNivelEstruturaLancamento
        '
        Me.mskCdNivelEstruturaLancamento.Alignment = SUControls.SUMaskAlignment.cdLeft
        Me.mskCdNivelEstruturaLancamento.Caption = "Informação de Lançamento:"
        Me.mskCdNivelEstruturaLancamento.ConsiderNullAsZero = False
        Me.mskCdNivelEstruturaLancamento.DataType = SUControls.SUMaskDataType.cdNumbers
        Me.mskCdNivelEstruturaLancamento.DescriptionLength = 30
        Me.mskCdNivelEstruturaLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivelEstruturaLancamento.HelpButton = True
        Me.mskCdNivelEstruturaLancamento.HelpContextID = 370002
        Me.mskCdNivelEstruturaLancamento.Location = New System.Drawing.Point(4, 90)
        Me.mskCdNivelEstruturaLancamento.Mask = "###"
        Me.mskCdNivelEstruturaLancamento.Name = "mskCdNivelEstruturaLancamento"
        Me.mskCdNivelEstruturaLancamento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdNivelEstruturaLancamento.Size = New System.Drawing.Size(529, 19)
        Me.mskCdNivelEstruturaLancamento.TabIndex = 2
        Me.mskCdNivelEstruturaLancamento.Text = ""
        '
        'mskNrAnoExercicio
        '
        Me.mskNrAnoExercicio.Alignment = SUControls.SUMaskAlignment.cdLeft
        Me.mskNrAnoExercicio.Caption = "Ano do Exercício:"
        Me.mskNrAnoExercicio.ConsiderNullAsZero = False
        Me.mskNrAnoExercicio.DataType = SUControls.SUMaskDataType.cdDates
        Me.mskNrAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAnoExercicio.HelpButton = True
        Me.mskNrAnoExercicio.HelpContextID = 370005
        Me.mskNrAnoExercicio.Location = New System.Drawing.Point(50, 67)
        Me.mskNrAnoExercicio.Mask = "YYYY"
        Me.mskNrAnoExercicio.Name = "mskNrAnoExercicio"
        Me.mskNrAnoExercicio.Size = New System.Drawing.Size(151, 19)
        Me.mskNrAnoExercicio.TabIndex = 1
        Me.mskNrAnoExercicio.Text = ""
        Me.mskNrAnoExercicio.Version = SUControls.SUMaskButton.cdCalendar
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrnrCampo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrnrCampo.Layouts.Add(SUGridLayout3)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.cdWithIncrement
        Me.tgrnrCampo.Location = New System.Drawing.Point(34, 132)
        Me.tgrnrCampo.MarqueeStyle = SUControls.SUGridMarqueeStyle.cdDashedCell
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.RemoveEmptyRowOnExit = True
        Me.tgrnrCampo.Size = New System.Drawing.Size(479, 304)
        Me.tgrnrCampo.TabIndex = 4
        '
        'SUGridLayout3
        '
        SUGridLayout3.Columns.Add(SUGridColumn4)
        SUGridLayout3.Columns.Add(SUGridColumn5)
        SUGridLayout3.Columns.Add(SUGridColumn6)
        SUGridColumn4.VList.Add(SUGridVListItem4)
        SUGridColumn4.VList.Add(SUGridVListItem5)
        SUGridColumn4.VList.Add(SUGridVListItem6)
        SUGridColumn5.VList.Add(SUGridVListItem7)
        '
        'SUGridColumn4
        '
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.cdCenter
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.cdColConstant
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.cdNumbers
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.cdRegular
        SUGridColumn4.Header = "Sequência"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.cdCenter
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.cdRegular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.LeaveIfZero = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "##0"
        SUGridColumn4.Required = True
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListType = SUControls.SUGridVListType.cdStatic
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 12
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "A"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        SUGridVListItem6.Data = "S"
        SUGridVListItem6.Text = "S"
        '
        'SUGridColumn5
        '
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.cdLeft
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.cdColConstant
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.cdText
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.cdRegular
        SUGridColumn5.Header = "Descrição"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.cdLeft
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.cdRegular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 50
        SUGridColumn5.Mask = ""
        SUGridColumn5.Required = True
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListType = SUControls.SUGridVListType.cdStatic
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 44
        SUGridVListItem7.Data = "A"
        SUGridVListItem7.Text = "N"
        '
        'SUGridColumn6
        '
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.cdRigth
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.cdColConstant
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.cdText
        SUGridColumn6.Editable = False
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = ""
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.cdRegular
        SUGridColumn6.Header = ""
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.cdRigth
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.cdRegular
        SUGridColumn6.HelpButton = False
        SUGridColumn6.HelpContextID = 0
        SUGridColumn6.LeaveIfEmpty = False
        SUGridColumn6.LeaveIfZero = False
        SUGridColumn6.Length = 5
        SUGridColumn6.Mask = ""
        SUGridColumn6.Required = False
        SUGridColumn6.VListType = SUControls.SUGridVListType.cdStatic
        SUGridColumn6.Visible = False
        SUGridColumn6.Width = 15
        '
        'frmNivelLancamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(536, 465)
        Me.HelpContextID = 370000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(129, 162)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmNivelLancamento"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Código Contábil por Informação de Lançamento"
        Me.Controls.Add(Me.mskCdTipoIntegracao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCdNivelEstruturaLancamento)
        Me.Controls.Add(Me.mskNrAnoExercicio)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskCdTipoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskCdNivelEstruturaLancamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrnrCampo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskCdTipoIntegracao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdNivelEstruturaLancamento As SUControls.SUMask
    Public WithEvents mskNrAnoExercicio As SUControls.SUMask
    Public WithEvents tgrnrCampo As SUControls.SUGrid
End Class
