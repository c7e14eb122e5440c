<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmContasRateio
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdtipointegracao = New SUControls.SUMask()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdtipointegracao
        '
        Me.mskcdtipointegracao.Caption = "Tipo de Integração:"
        Me.mskcdtipointegracao.ConsiderNullAsZero = False
        Me.mskcdtipointegracao.DataType = SUControls.SUMaskDataType.NumberZeroIsValid
        Me.mskcdtipointegracao.DescriptionLength = 25
        Me.mskcdtipointegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipointegracao.HelpButton = True
        Me.mskcdtipointegracao.HelpContextID = 203011
        Me.mskcdtipointegracao.KeyPreview = True
        Me.mskcdtipointegracao.Location = New System.Drawing.Point(22, 41)
        Me.mskcdtipointegracao.Mask = "##"
        Me.mskcdtipointegracao.Name = "mskcdtipointegracao"
        Me.mskcdtipointegracao.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdtipointegracao.Size = New System.Drawing.Size(428, 20)
        Me.mskcdtipointegracao.TabIndex = 0
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HelpContextID = 112214
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.ssAlignCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.ssNumber
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.ssScrollBarNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.ssAlignLeft
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.ssAlignLeft
        SUGridColumn2.Length = 50
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.ssScrollBarNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 44
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Patronal"
        SUGridColumn3.Length = 1
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.ssScrollBarNone
        SUGridVListItem1.Data = "S"
        SUGridVListItem1.Text = "Sim"
        SUGridVListItem2.Data = "N"
        SUGridVListItem2.Text = "Não"
        SUGridColumn3.VList.Add(SUGridVListItem1)
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VListDefault = 2
        SUGridColumn3.VListStyle = 17
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.ssVListItemData
        SUGridColumn3.Width = 12
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Segurados"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.ssScrollBarNone
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "Sim"
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "Não"
        SUGridColumn4.VList.Add(SUGridVListItem3)
        SUGridColumn4.VList.Add(SUGridVListItem4)
        SUGridColumn4.VListDefault = 2
        SUGridColumn4.VListStyle = 17
        SUGridColumn4.VListTranslate = True
        SUGridColumn4.VListType = SUControls.SUGridVListType.ssVListItemData
        SUGridColumn4.Width = 12
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Sinal (+/-)"
        SUGridColumn5.Length = 4
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.ssScrollBarNone
        SUGridVListItem5.Data = "+"
        SUGridVListItem5.Text = "+"
        SUGridVListItem6.Data = "-"
        SUGridVListItem6.Text = "-"
        SUGridColumn5.VList.Add(SUGridVListItem5)
        SUGridColumn5.VList.Add(SUGridVListItem6)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = 17
        SUGridColumn5.VListTranslate = True
        SUGridColumn5.VListType = SUControls.SUGridVListType.ssVListItemData
        SUGridColumn5.Width = 8
        SUGridColumn5.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.ssBeforeLine
        Me.tgrnrCampo.Location = New System.Drawing.Point(9, 70)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(529, 286)
        Me.tgrnrCampo.TabIndex = 2
        Me.tgrnrCampo.Tag = "0"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(550, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmContasRateio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(550, 367)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdtipointegracao)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.HelpContextID = 112210
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(24, 74)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmContasRateio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Contas de Rateio da GPS"
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdtipointegracao As SUControls.SUMask
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
