<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPortalLiberarContraCheque
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPortalLiberarContraCheque))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cmdProximoMesFicha = New SUControls.SUFocusButton()
        Me.cmdMesFichaAnterior = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtFicha = New SUControls.SUMask()
        Me.trgParamCCIntranet = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskDtFicha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgParamCCIntranet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgParamCCIntranet.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdProximoMesFicha
        '
        Me.cmdProximoMesFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoMesFicha.Location = New System.Drawing.Point(190, 47)
        Me.cmdProximoMesFicha.Name = "cmdProximoMesFicha"
        Me.cmdProximoMesFicha.Picture = CType(resources.GetObject("cmdProximoMesFicha.Picture"), System.Drawing.Image)
        Me.cmdProximoMesFicha.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoMesFicha.TabIndex = 3
        Me.cmdProximoMesFicha.TabStop = False
        '
        'cmdMesFichaAnterior
        '
        Me.cmdMesFichaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMesFichaAnterior.Location = New System.Drawing.Point(173, 47)
        Me.cmdMesFichaAnterior.Name = "cmdMesFichaAnterior"
        Me.cmdMesFichaAnterior.Picture = CType(resources.GetObject("cmdMesFichaAnterior.Picture"), System.Drawing.Image)
        Me.cmdMesFichaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdMesFichaAnterior.TabIndex = 2
        Me.cmdMesFichaAnterior.TabStop = False
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(441, 39)
        Me.sbbButtonBar.TabIndex = 1
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'mskDtFicha
        '
        Me.mskDtFicha.Caption = "Competência:"
        Me.mskDtFicha.ConsiderNullAsZero = False
        Me.mskDtFicha.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFicha.HelpButton = True
        Me.mskDtFicha.Location = New System.Drawing.Point(19, 47)
        Me.mskDtFicha.Mask = "MM/YYYY"
        Me.mskDtFicha.Name = "mskDtFicha"
        Me.mskDtFicha.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtFicha.Size = New System.Drawing.Size(155, 19)
        Me.mskDtFicha.TabIndex = 0
        Me.mskDtFicha.Text = ""
        Me.mskDtFicha.Version = SUControls.SUMaskButton.Date
        '
        'trgParamCCIntranet
        '
        Me.trgParamCCIntranet.Editable = True
        Me.trgParamCCIntranet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParamCCIntranet.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgParamCCIntranet.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgParamCCIntranet.Layouts.Add(SUGridLayout1)
        Me.trgParamCCIntranet.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgParamCCIntranet.Location = New System.Drawing.Point(8, 80)
        Me.trgParamCCIntranet.MarqueeStyle = SUControls.SUGridMarqueeStyle.RowBorder
        Me.trgParamCCIntranet.Name = "trgParamCCIntranet"
        Me.trgParamCCIntranet.Size = New System.Drawing.Size(423, 178)
        Me.trgParamCCIntranet.TabIndex = 4
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.String
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Tipo de Cálculo"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 30
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 50
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.String
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Acesso"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 4
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListTranslate = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 16
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "Não"
        SUGridVListItem2.Data = "S"
        SUGridVListItem2.Text = "Sim"
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.String
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "TipoCalculo"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "##0"
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.None
        SUGridColumn3.Visible = False
        SUGridColumn3.Width = 15
        '
        'frmPortalLiberarContraCheque
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(441, 270)
        Me.HelpContextID = 307
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(294, 260)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPortalLiberarContraCheque"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Liberar o Contracheque no Portal do Servidor"
        Me.Controls.Add(Me.cmdProximoMesFicha)
        Me.Controls.Add(Me.cmdMesFichaAnterior)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtFicha)
        Me.Controls.Add(Me.trgParamCCIntranet)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskDtFicha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgParamCCIntranet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgParamCCIntranet.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdProximoMesFicha As SUControls.SUFocusButton
    Public WithEvents cmdMesFichaAnterior As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtFicha As SUControls.SUMask
    Public WithEvents trgParamCCIntranet As SUControls.SUGrid
End Class
