<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrupoIndicadorFuncional
    Inherits frmBase

    Public WithEvents chkinAgruparHierarquia As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgSequencia As SUControls.SUGrid
    Public WithEvents cmdProximoIndicador As SUControls.SUFocusButton
    Public WithEvents cmdIndicadorAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroIndicador As SUControls.SUFocusButton
    Public WithEvents cmdUltimoIndicador As SUControls.SUFocusButton
    Public WithEvents mskcdIndicador As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsIndicador As SUControls.SUMask
    Public WithEvents Label2_000 As SUControls.SULabel

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Requerida pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    ' Pode ser modificado usando Windows Form Designer. 
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrupoIndicadorFuncional))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkinAgruparHierarquia = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.trgSequencia = New SUControls.SUGrid()
        Me.cmdProximoIndicador = New SUControls.SUFocusButton()
        Me.cmdIndicadorAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroIndicador = New SUControls.SUFocusButton()
        Me.cmdUltimoIndicador = New SUControls.SUFocusButton()
        Me.mskcdIndicador = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsIndicador = New SUControls.SUMask()
        Me.Label2_000 = New SUControls.SULabel()
        Me.Frame3D1.SuspendLayout()
        CType(Me.trgSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinAgruparHierarquia
        '
        Me.chkinAgruparHierarquia.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAgruparHierarquia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAgruparHierarquia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAgruparHierarquia.Location = New System.Drawing.Point(93, 89)
        Me.chkinAgruparHierarquia.Name = "chkinAgruparHierarquia"
        Me.chkinAgruparHierarquia.Size = New System.Drawing.Size(311, 18)
        Me.chkinAgruparHierarquia.TabIndex = 2
        Me.chkinAgruparHierarquia.Text = "Agrupar Indicadores por &Sequência Hierárquica"
        Me.chkinAgruparHierarquia.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.trgSequencia)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(11, 111)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(436, 211)
        Me.Frame3D1.TabIndex = 3
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Sequências:"
        '
        'trgSequencia
        '
        Me.trgSequencia.AutoRedraw = True
        Me.trgSequencia.Editable = True
        Me.trgSequencia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSequencia.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.RightAlign
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.dtNumber
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Sequência"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.RightAlign
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "A"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.RightAlign
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Indicador"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.RightAlign
        SUGridColumn2.Length = 4
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "N"
        SUGridVListItem5.Data = "S"
        SUGridVListItem5.Text = "S"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 10
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.LeftAlign
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SUGridColumn3.Length = 50
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridVListItem6.Data = "A"
        SUGridVListItem6.Text = "N"
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 36
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgSequencia.Layouts.Add(SUGridLayout1)
        Me.trgSequencia.LineInsertType = SUControls.SUGridLineInsertType.InsertUp
        Me.trgSequencia.Location = New System.Drawing.Point(12, 20)
        Me.trgSequencia.Name = "trgSequencia"
        Me.trgSequencia.RemoveEmptyRowOnExit = True
        Me.trgSequencia.Size = New System.Drawing.Size(415, 178)
        Me.trgSequencia.TabIndex = 3
        '
        'cmdProximoIndicador
        '
        Me.cmdProximoIndicador.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoIndicador.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoIndicador.Image = CType(resources.GetObject("cmdProximoIndicador.Image"), System.Drawing.Image)
        Me.cmdProximoIndicador.Location = New System.Drawing.Point(187, 40)
        Me.cmdProximoIndicador.Name = "cmdProximoIndicador"
        Me.cmdProximoIndicador.Picture = CType(resources.GetObject("cmdProximoIndicador.Picture"), System.Drawing.Image)
        Me.cmdProximoIndicador.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoIndicador.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoIndicador.TabIndex = 5
        Me.cmdProximoIndicador.TabStop = False
        Me.cmdProximoIndicador.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoIndicador.UseVisualStyleBackColor = False
        '
        'cmdIndicadorAnterior
        '
        Me.cmdIndicadorAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdIndicadorAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdIndicadorAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIndicadorAnterior.Image = CType(resources.GetObject("cmdIndicadorAnterior.Image"), System.Drawing.Image)
        Me.cmdIndicadorAnterior.Location = New System.Drawing.Point(171, 40)
        Me.cmdIndicadorAnterior.Name = "cmdIndicadorAnterior"
        Me.cmdIndicadorAnterior.Picture = CType(resources.GetObject("cmdIndicadorAnterior.Picture"), System.Drawing.Image)
        Me.cmdIndicadorAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdIndicadorAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdIndicadorAnterior.TabIndex = 6
        Me.cmdIndicadorAnterior.TabStop = False
        Me.cmdIndicadorAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdIndicadorAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroIndicador
        '
        Me.cmdPrimeiroIndicador.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroIndicador.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroIndicador.Image = CType(resources.GetObject("cmdPrimeiroIndicador.Image"), System.Drawing.Image)
        Me.cmdPrimeiroIndicador.Location = New System.Drawing.Point(155, 40)
        Me.cmdPrimeiroIndicador.Name = "cmdPrimeiroIndicador"
        Me.cmdPrimeiroIndicador.Picture = CType(resources.GetObject("cmdPrimeiroIndicador.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroIndicador.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroIndicador.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroIndicador.TabIndex = 7
        Me.cmdPrimeiroIndicador.TabStop = False
        Me.cmdPrimeiroIndicador.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroIndicador.UseVisualStyleBackColor = False
        '
        'cmdUltimoIndicador
        '
        Me.cmdUltimoIndicador.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoIndicador.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoIndicador.Image = CType(resources.GetObject("cmdUltimoIndicador.Image"), System.Drawing.Image)
        Me.cmdUltimoIndicador.Location = New System.Drawing.Point(203, 40)
        Me.cmdUltimoIndicador.Name = "cmdUltimoIndicador"
        Me.cmdUltimoIndicador.Picture = CType(resources.GetObject("cmdUltimoIndicador.Picture"), System.Drawing.Image)
        Me.cmdUltimoIndicador.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoIndicador.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoIndicador.TabIndex = 8
        Me.cmdUltimoIndicador.TabStop = False
        Me.cmdUltimoIndicador.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoIndicador.UseVisualStyleBackColor = False
        '
        'mskcdIndicador
        '
        Me.mskcdIndicador.Alignment = SUControls.SUMaskAlignment.RightAlign
        Me.mskcdIndicador.Caption = "Código:"
        Me.mskcdIndicador.ConsiderNullAsZero = False
        Me.mskcdIndicador.DataType = SUControls.SUMaskDataType.msNumber
        Me.mskcdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicador.HelpButton = True
        Me.mskcdIndicador.KeyPreview = True
        Me.mskcdIndicador.Location = New System.Drawing.Point(49, 40)
        Me.mskcdIndicador.Mask = "###0"
        Me.mskcdIndicador.Name = "mskcdIndicador"
        Me.mskcdIndicador.Scrollbars = SUControls.SUMaskScrollbars.msNumber
        Me.mskcdIndicador.Size = New System.Drawing.Size(102, 20)
        Me.mskcdIndicador.TabIndex = 0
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
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(461, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'txtDsIndicador
        '
        Me.txtDsIndicador.ConsiderNullAsZero = False
        Me.txtDsIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsIndicador.KeyPreview = True
        Me.txtDsIndicador.Location = New System.Drawing.Point(93, 63)
        Me.txtDsIndicador.MaxLength = 50
        Me.txtDsIndicador.Name = "txtDsIndicador"
        Me.txtDsIndicador.Size = New System.Drawing.Size(353, 20)
        Me.txtDsIndicador.TabIndex = 1
        '
        'Label2_000
        '
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_000.Location = New System.Drawing.Point(17, 66)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(69, 17)
        Me.Label2_000.TabIndex = 10
        Me.Label2_000.Text = "Descrição:"
        Me.Label2_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmGrupoIndicadorFuncional
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(461, 333)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinAgruparHierarquia)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.cmdProximoIndicador)
        Me.Controls.Add(Me.cmdIndicadorAnterior)
        Me.Controls.Add(Me.cmdPrimeiroIndicador)
        Me.Controls.Add(Me.cmdUltimoIndicador)
        Me.Controls.Add(Me.mskcdIndicador)
        Me.Controls.Add(Me.txtDsIndicador)
        Me.Controls.Add(Me.Label2_000)
        Me.HelpContextID = 500000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(339, 426)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGrupoIndicadorFuncional"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Grupo de Indicador Funcional"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.trgSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
