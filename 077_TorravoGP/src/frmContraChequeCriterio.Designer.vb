<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContraChequeCriterio
	Inherits Torravo.GP.frmBase

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContraChequeCriterio))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsInformacaoTipoLogon = New SUControls.SULabel()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrnrCampo.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrnrCampo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrnrCampo.HelpContextID = 363001
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.sgInsertAfterLine
        Me.tgrnrCampo.Location = New System.Drawing.Point(3, 64)
        Me.tgrnrCampo.MarqueeStyle = SUControls.SUGridMarqueeStyle.sgHighlightCell
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(489, 160)
        Me.tgrnrCampo.TabIndex = 0
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridColumn4.VList.Add(SUGridVListItem1)
        SUGridColumn5.VList.Add(SUGridVListItem2)
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.sgAlignRight
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.sgColumnTypeEdit
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.sgDataTypeNumeric
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = "cdVerba"
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.sgFontStyleRegular
        SUGridColumn4.Header = "Campo"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sgAlignRight
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.sgFontStyleRegular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.LeaveIfZero = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "####"
        SUGridColumn4.Required = True
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListType = SUControls.SUGridVListType.sgVListNone
        SUGridColumn4.ValidateWithClick = True
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 12
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "A"
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.sgColumnTypeEdit
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.sgDataTypeString
        SUGridColumn5.Editable = False
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = "dsVerba"
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.sgFontStyleRegular
        SUGridColumn5.Header = "Descrição"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.sgFontStyleRegular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = ""
        SUGridColumn5.Required = False
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListType = SUControls.SUGridVListType.sgVListNone
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 37
        SUGridVListItem2.Data = "A"
        SUGridVListItem2.Text = "A"
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.sgAlignRight
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.sgColumnTypeEdit
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sgDataTypeNumeric
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.sgFontStyleRegular
        SUGridColumn1.Header = "Sequência"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sgAlignRight
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.sgFontStyleRegular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####0"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.sgVListNone
        SUGridColumn1.Visible = False
        SUGridColumn1.Width = 10
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.sgAlignRight
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.sgColumnTypeEdit
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.sgDataTypeNumeric
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.sgFontStyleRegular
        SUGridColumn2.Header = "Início"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sgAlignRight
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.sgFontStyleRegular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "#0"
        SUGridColumn2.Required = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.sgVListNone
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 8
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.sgAlignRight
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.sgColumnTypeEdit
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.sgDataTypeNumeric
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.sgFontStyleRegular
        SUGridColumn3.Header = "Bytes"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sgAlignRight
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.sgFontStyleRegular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "#0"
        SUGridColumn3.Required = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.sgVListNone
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 9
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(497, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'lbldsInformacaoTipoLogon
        '
        Me.lbldsInformacaoTipoLogon.AutoSize = False
        Me.lbldsInformacaoTipoLogon.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsInformacaoTipoLogon.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsInformacaoTipoLogon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsInformacaoTipoLogon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsInformacaoTipoLogon.Location = New System.Drawing.Point(8, 44)
        Me.lbldsInformacaoTipoLogon.Name = "lbldsInformacaoTipoLogon"
        Me.lbldsInformacaoTipoLogon.Size = New System.Drawing.Size(214, 13)
        Me.lbldsInformacaoTipoLogon.TabIndex = 2
        Me.lbldsInformacaoTipoLogon.Text = "Parâmetros de Geração da Senha:"
        '
        'frmContraChequeCriterio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(497, 234)
        Me.CancelButton = Me.sbbButtonBar
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lbldsInformacaoTipoLogon)
        Me.HelpContextID = 363000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(289, 235)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmContraChequeCriterio"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Critério de Senha do Contracheque Web"
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrnrCampo.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsInformacaoTipoLogon As SUControls.SULabel
#End Region

End Class
