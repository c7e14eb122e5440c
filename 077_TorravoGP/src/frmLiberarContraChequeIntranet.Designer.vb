<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLiberarContraChequeIntranet
    Inherits Torravo.GP.frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' OBSERVAÇÃO: o seguinte procedimento é exigido pelo Windows Form Designer
    ' Ele pode ser modificado usando o Windows Form Designer.  
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
     Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLiberarContraChequeIntranet))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cmdProximoMesFicha = New SUControls.SUFocusButton()
        Me.cmdMesFichaAnterior = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtFicha = New SUControls.SUMask()
        Me.trgParamCCIntranet = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFicha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgParamCCIntranet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoMesFicha
        '
        Me.cmdProximoMesFicha.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoMesFicha.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoMesFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoMesFicha.HelpContextID = 5
        Me.cmdProximoMesFicha.Image = CType(resources.GetObject("cmdProximoMesFicha.Image"), System.Drawing.Image)
        Me.cmdProximoMesFicha.Location = New System.Drawing.Point(190, 47)
        Me.cmdProximoMesFicha.Name = "cmdProximoMesFicha"
        Me.cmdProximoMesFicha.Picture = CType(resources.GetObject("cmdProximoMesFicha.Picture"), System.Drawing.Image)
        Me.cmdProximoMesFicha.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoMesFicha.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoMesFicha.TabIndex = 3
        Me.cmdProximoMesFicha.TabStop = False
        Me.cmdProximoMesFicha.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoMesFicha.UseVisualStyleBackColor = False
        '
        'cmdMesFichaAnterior
        '
        Me.cmdMesFichaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMesFichaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMesFichaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMesFichaAnterior.HelpContextID = 4
        Me.cmdMesFichaAnterior.Image = CType(resources.GetObject("cmdMesFichaAnterior.Image"), System.Drawing.Image)
        Me.cmdMesFichaAnterior.Location = New System.Drawing.Point(173, 47)
        Me.cmdMesFichaAnterior.Name = "cmdMesFichaAnterior"
        Me.cmdMesFichaAnterior.Picture = CType(resources.GetObject("cmdMesFichaAnterior.Picture"), System.Drawing.Image)
        Me.cmdMesFichaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdMesFichaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdMesFichaAnterior.TabIndex = 2
        Me.cmdMesFichaAnterior.TabStop = False
        Me.cmdMesFichaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMesFichaAnterior.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(415, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'mskDtFicha
        '
        Me.mskDtFicha.Caption = "Competência:"
        Me.mskDtFicha.ConsiderNullAsZero = False
        Me.mskDtFicha.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFicha.HelpButton = True
        Me.mskDtFicha.HelpContextID = 362001
        Me.mskDtFicha.KeyPreview = True
        Me.mskDtFicha.Location = New System.Drawing.Point(19, 47)
        Me.mskDtFicha.Mask = "MM/YYYY"
        Me.mskDtFicha.Name = "mskDtFicha"
        Me.mskDtFicha.Scrollbars = SUControls.SUMaskScrollbars.SULeft
        Me.mskDtFicha.Size = New System.Drawing.Size(155, 20)
        Me.mskDtFicha.TabIndex = 0
        '
        'trgParamCCIntranet
        '
        Me.trgParamCCIntranet.AutoRedraw = True
        Me.trgParamCCIntranet.Editable = True
        Me.trgParamCCIntranet.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgParamCCIntranet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParamCCIntranet.HelpContextID = 362002
        Me.trgParamCCIntranet.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.Header = "Tipo de Cálculo"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 30
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.SUNone
        SuGridColumn1.VListStyle = SULibrary.SUGLOBAISLib.VListConstants.vlsNone
        SuGridColumn1.Width = 50
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Acesso"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 4
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.SUNone
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "Não"
        SuGridVListItem2.Data = "S"
        SuGridVListItem2.Text = "Sim"
        SuGridColumn2.VList.Add(SuGridVListItem1)
        SuGridColumn2.VList.Add(SuGridVListItem2)
        SuGridColumn2.VListStyle = SULibrary.SUGLOBAISLib.VListConstants.vlsDropList
        SuGridColumn2.VListTranslate = True
        SuGridColumn2.VListType = SUControls.SUGridVListType.Itens
        SuGridColumn2.Width = 16
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "TipoCalculo"
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "##0"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.SUNone
        SuGridColumn3.Visible = False
        SuGridColumn3.VListStyle = SULibrary.SUGLOBAISLib.VListConstants.vlsNone
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgParamCCIntranet.Layouts.Add(SuGridLayout1)
        Me.trgParamCCIntranet.LineInsertType = SUControls.SUGridLineInsertType.Bof
        Me.trgParamCCIntranet.Location = New System.Drawing.Point(4, 80)
        Me.trgParamCCIntranet.Name = "trgParamCCIntranet"
        Me.trgParamCCIntranet.Size = New System.Drawing.Size(407, 142)
        Me.trgParamCCIntranet.TabIndex = 4
        '
        'frmLiberarContraChequeIntranet
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(415, 224)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdProximoMesFicha)
        Me.Controls.Add(Me.cmdMesFichaAnterior)
        Me.Controls.Add(Me.mskDtFicha)
        Me.Controls.Add(Me.trgParamCCIntranet)
        Me.HelpContextID = 362000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(410, 210)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLiberarContraChequeIntranet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Liberar o Contracheque Web"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFicha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgParamCCIntranet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdProximoMesFicha As SUControls.SUFocusButton
    Public WithEvents cmdMesFichaAnterior As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtFicha As SUControls.SUMask
    Public WithEvents trgParamCCIntranet As SUControls.SUGrid
End Class
