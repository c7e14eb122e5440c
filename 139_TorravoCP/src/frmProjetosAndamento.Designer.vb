<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjetosAndamento
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.   
    'Não o modifique usando o editor de códigos
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgProjetosAndamento = New SUControls.SUGrid()
        Me.mskdtEnvioLDO = New SUControls.SUMask()
        Me.lblDtEnvioLDO = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgProjetosAndamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtEnvioLDO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton6.AccessKey = "G"
        SuButtonBarButton6.[Default] = True
        SuButtonBarButton6.Enabled = False
        SuButtonBarButton6.Text = "Grava"
        SuButtonBarButton7.AccessKey = "I"
        SuButtonBarButton7.CausesValidation = False
        SuButtonBarButton7.[Default] = True
        SuButtonBarButton7.Text = "Imprime"
        SuButtonBarButton8.AccessKey = "L"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.[Default] = True
        SuButtonBarButton8.Enabled = False
        SuButtonBarButton8.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(721, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgProjetosAndamento
        '
        Me.trgProjetosAndamento.AutoRedraw = True
        Me.trgProjetosAndamento.Editable = True
        Me.trgProjetosAndamento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgProjetosAndamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgProjetosAndamento.KeyPreview = True
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SuGridColumn12.Header = "Projeto"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SuGridColumn12.Length = 0
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SuGridColumn12.ToolTipType = SUControls.SUGridToolTipType.suToolTipValueSmaller
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 40
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.suAlignRight
        SuGridColumn13.DataType = SUControls.SUGridColumnDataType.suDTNumeric
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Unidade de Medida"
        SuGridColumn13.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SuGridColumn13.HelpButton = True
        SuGridColumn13.LeaveIfEmpty = True
        SuGridColumn13.Length = 0
        SuGridColumn13.Mask = "####"
        SuGridColumn13.Required = True
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SuGridColumn13.ToolTipType = SUControls.SUGridToolTipType.suToolTipValueSmaller
        SuGridColumn13.ValidateWithClick = True
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 16
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.suAlignRight
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.suDTNumeric
        SuGridColumn14.Editable = True
        SuGridColumn14.Header = "Prev. Orç. Qtde"
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SuGridColumn14.Length = 0
        SuGridColumn14.Mask = "#,###,###,###,##0.00"
        SuGridColumn14.Required = True
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SuGridColumn14.ThousandDelimiter = True
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 18
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.suAlignRight
        SuGridColumn15.DataType = SUControls.SUGridColumnDataType.suDTNumeric
        SuGridColumn15.Editable = True
        SuGridColumn15.Header = "Exec. Orç. Qtde"
        SuGridColumn15.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SuGridColumn15.Length = 0
        SuGridColumn15.Mask = "#,###,###,###,##0.00"
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SuGridColumn15.ThousandDelimiter = True
        SuGridColumn15.VListStyle = 0
        SuGridColumn15.Width = 18
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Alignment = SUControls.SUGridAlignment.suAlignRight
        SuGridColumn16.DataType = SUControls.SUGridColumnDataType.suDTNumeric
        SuGridColumn16.Editable = True
        SuGridColumn16.Header = "Saldo Exec. Qtde"
        SuGridColumn16.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SuGridColumn16.Length = 0
        SuGridColumn16.Mask = "#,###,###,###,##0.00"
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SuGridColumn16.ThousandDelimiter = True
        SuGridColumn16.VListStyle = 0
        SuGridColumn16.Width = 18
        SuGridColumn16.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn12)
        SuGridLayout3.Columns.Add(SuGridColumn13)
        SuGridLayout3.Columns.Add(SuGridColumn14)
        SuGridLayout3.Columns.Add(SuGridColumn15)
        SuGridLayout3.Columns.Add(SuGridColumn16)
        Me.trgProjetosAndamento.Layouts.Add(SuGridLayout3)
        Me.trgProjetosAndamento.LineInsertType = SUControls.SUGridLineInsertType.suCurrentLine
        Me.trgProjetosAndamento.Location = New System.Drawing.Point(8, 72)
        Me.trgProjetosAndamento.MarqueeStyle = SUControls.SUGridMarqueeStyle.suMarqueeHighlightCell
        Me.trgProjetosAndamento.Name = "trgProjetosAndamento"
        Me.trgProjetosAndamento.Size = New System.Drawing.Size(701, 304)
        Me.trgProjetosAndamento.TabIndex = 1
        Me.trgProjetosAndamento.UserLayout = False
        '
        'mskdtEnvioLDO
        '
        Me.mskdtEnvioLDO.ConsiderNullAsZero = False
        Me.mskdtEnvioLDO.DataType = SUControls.SUMaskDataType.suMaskDTDateTime
        Me.mskdtEnvioLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEnvioLDO.HelpButton = True
        Me.mskdtEnvioLDO.KeyPreview = True
        Me.mskdtEnvioLDO.Location = New System.Drawing.Point(128, 45)
        Me.mskdtEnvioLDO.Mask = "DD/MM/YYYY"
        Me.mskdtEnvioLDO.Name = "mskdtEnvioLDO"
        Me.mskdtEnvioLDO.Required = True
        Me.mskdtEnvioLDO.Scrollbars = SUControls.SUMaskScrollbars.suMaskWithNoScrollbars
        Me.mskdtEnvioLDO.Size = New System.Drawing.Size(104, 20)
        Me.mskdtEnvioLDO.TabIndex = 2
        Me.mskdtEnvioLDO.Version = SUControls.SUMaskButton.suMaskCalendar
        '
        'lblDtEnvioLDO
        '
        Me.lblDtEnvioLDO.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtEnvioLDO.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.lblDtEnvioLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtEnvioLDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtEnvioLDO.Location = New System.Drawing.Point(7, 48)
        Me.lblDtEnvioLDO.Name = "lblDtEnvioLDO"
        Me.lblDtEnvioLDO.Size = New System.Drawing.Size(117, 13)
        Me.lblDtEnvioLDO.TabIndex = 3
        Me.lblDtEnvioLDO.Text = "Data de envio da LDO:"
        Me.lblDtEnvioLDO.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmProjetosAndamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(721, 385)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgProjetosAndamento)
        Me.Controls.Add(Me.mskdtEnvioLDO)
        Me.Controls.Add(Me.lblDtEnvioLDO)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(300, 321)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProjetosAndamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Projetos em Andamento"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgProjetosAndamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtEnvioLDO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgProjetosAndamento As SUControls.SUGrid
    Public WithEvents mskdtEnvioLDO As SUControls.SUMask
    Public WithEvents lblDtEnvioLDO As SUControls.SULabel
End Class
