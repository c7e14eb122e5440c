<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTipoIndicadorFuncional
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    Public WithEvents chkinObrigatorioFuncionario As SUControls.SUCheckBox
    Public WithEvents mskcdGrupoIndicador As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgSequencia As SUControls.SUGrid
    Public WithEvents cmdProximoIndicador As SUControls.SUFocusButton
    Public WithEvents cmdIndicadorAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroIndicador As SUControls.SUFocusButton
    Public WithEvents cmdUltimoIndicador As SUControls.SUFocusButton
    Public WithEvents mskcdIndicador As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsIndicador As SUControls.SUMask
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim UltraGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoIndicadorFuncional))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkinObrigatorioFuncionario = New SUControls.SUCheckBox()
        Me.mskcdGrupoIndicador = New SUControls.SUMask()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.trgSequencia = New SUControls.SUGrid()
        Me.cmdProximoIndicador = New SUControls.SUFocusButton()
        Me.cmdIndicadorAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroIndicador = New SUControls.SUFocusButton()
        Me.cmdUltimoIndicador = New SUControls.SUFocusButton()
        Me.mskcdIndicador = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsIndicador = New SUControls.SUMask()
        CType(Me.mskcdGrupoIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.trgSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinObrigatorioFuncionario
        '
        Me.chkinObrigatorioFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.chkinObrigatorioFuncionario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinObrigatorioFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinObrigatorioFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinObrigatorioFuncionario.Location = New System.Drawing.Point(3, 116)
        Me.chkinObrigatorioFuncionario.Name = "chkinObrigatorioFuncionario"
        Me.chkinObrigatorioFuncionario.Size = New System.Drawing.Size(165, 18)
        Me.chkinObrigatorioFuncionario.TabIndex = 4
        Me.chkinObrigatorioFuncionario.Text = "&Obrigatório por Funcionário:"
        Me.chkinObrigatorioFuncionario.UseVisualStyleBackColor = False
        '
        'mskcdGrupoIndicador
        '
        Me.mskcdGrupoIndicador.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskcdGrupoIndicador.Caption = "Grupo Indicador:"
        Me.mskcdGrupoIndicador.ConsiderNullAsZero = False
        Me.mskcdGrupoIndicador.DataType = SUControls.SUMaskDataType.suDTInteger
        Me.mskcdGrupoIndicador.DescriptionLength = 25
        Me.mskcdGrupoIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoIndicador.HelpButton = True
        Me.mskcdGrupoIndicador.KeyPreview = True
        Me.mskcdGrupoIndicador.Location = New System.Drawing.Point(66, 90)
        Me.mskcdGrupoIndicador.Mask = "###0"
        Me.mskcdGrupoIndicador.Name = "mskcdGrupoIndicador"
        Me.mskcdGrupoIndicador.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdGrupoIndicador.Size = New System.Drawing.Size(449, 20)
        Me.mskcdGrupoIndicador.TabIndex = 3
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.trgSequencia)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(12, 140)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(501, 203)
        Me.Frame3D1.TabIndex = 5
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Sequências:"
        '
        'trgSequencia
        '
        Me.trgSequencia.AutoRedraw = True
        Me.trgSequencia.Editable = True
        Me.trgSequencia.FillStyle = 0
        Me.trgSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSequencia.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Sequência"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suCenter
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn1.ValidateWithClick = True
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
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.VLBaseGridNoEdit
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn2.Length = 50
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "N"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.VLBaseGridNoEdit
        SUGridColumn2.Width = 36
        SUGridColumn2.ZeroIsValid = False
        UltraGridLayout1.Columns.Add(SUGridColumn1)
        UltraGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgSequencia.Layouts.Add(UltraGridLayout1)
        Me.trgSequencia.LineInsertType = SUControls.SUGridLineInsertType.suInsertToFind
        Me.trgSequencia.Location = New System.Drawing.Point(10, 19)
        Me.trgSequencia.Name = "trgSequencia"
        Me.trgSequencia.RemoveEmptyRowOnExit = True
        Me.trgSequencia.Size = New System.Drawing.Size(485, 178)
        Me.trgSequencia.TabIndex = 6
        '
        'cmdProximoIndicador
        '
        Me.cmdProximoIndicador.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoIndicador.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoIndicador.HelpContextID = 5
        Me.cmdProximoIndicador.Image = CType(resources.GetObject("cmdProximoIndicador.Image"), System.Drawing.Image)
        Me.cmdProximoIndicador.Location = New System.Drawing.Point(249, 40)
        Me.cmdProximoIndicador.Name = "cmdProximoIndicador"
        Me.cmdProximoIndicador.Picture = CType(resources.GetObject("cmdProximoIndicador.Picture"), System.Drawing.Image)
        Me.cmdProximoIndicador.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoIndicador.Style = 1
        Me.cmdProximoIndicador.TabIndex = 10
        Me.cmdProximoIndicador.TabStop = False
        Me.cmdProximoIndicador.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoIndicador.UseVisualStyleBackColor = False
        '
        'cmdIndicadorAnterior
        '
        Me.cmdIndicadorAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdIndicadorAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdIndicadorAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIndicadorAnterior.HelpContextID = 4
        Me.cmdIndicadorAnterior.Image = CType(resources.GetObject("cmdIndicadorAnterior.Image"), System.Drawing.Image)
        Me.cmdIndicadorAnterior.Location = New System.Drawing.Point(232, 40)
        Me.cmdIndicadorAnterior.Name = "cmdIndicadorAnterior"
        Me.cmdIndicadorAnterior.Picture = CType(resources.GetObject("cmdIndicadorAnterior.Picture"), System.Drawing.Image)
        Me.cmdIndicadorAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdIndicadorAnterior.Style = 1
        Me.cmdIndicadorAnterior.TabIndex = 9
        Me.cmdIndicadorAnterior.TabStop = False
        Me.cmdIndicadorAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdIndicadorAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroIndicador
        '
        Me.cmdPrimeiroIndicador.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroIndicador.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroIndicador.HelpContextID = 3
        Me.cmdPrimeiroIndicador.Image = CType(resources.GetObject("cmdPrimeiroIndicador.Image"), System.Drawing.Image)
        Me.cmdPrimeiroIndicador.Location = New System.Drawing.Point(215, 40)
        Me.cmdPrimeiroIndicador.Name = "cmdPrimeiroIndicador"
        Me.cmdPrimeiroIndicador.Picture = CType(resources.GetObject("cmdPrimeiroIndicador.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroIndicador.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroIndicador.Style = 1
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
        Me.cmdUltimoIndicador.HelpContextID = 6
        Me.cmdUltimoIndicador.Image = CType(resources.GetObject("cmdUltimoIndicador.Image"), System.Drawing.Image)
        Me.cmdUltimoIndicador.Location = New System.Drawing.Point(266, 40)
        Me.cmdUltimoIndicador.Name = "cmdUltimoIndicador"
        Me.cmdUltimoIndicador.Picture = CType(resources.GetObject("cmdUltimoIndicador.Picture"), System.Drawing.Image)
        Me.cmdUltimoIndicador.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoIndicador.Style = 1
        Me.cmdUltimoIndicador.TabIndex = 8
        Me.cmdUltimoIndicador.TabStop = False
        Me.cmdUltimoIndicador.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoIndicador.UseVisualStyleBackColor = False
        '
        'mskcdIndicador
        '
        Me.mskcdIndicador.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskcdIndicador.Caption = "Código:"
        Me.mskcdIndicador.ConsiderNullAsZero = False
        Me.mskcdIndicador.DataType = SUControls.SUMaskDataType.suDTInteger
        Me.mskcdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicador.HelpButton = True
        Me.mskcdIndicador.KeyPreview = True
        Me.mskcdIndicador.Location = New System.Drawing.Point(110, 40)
        Me.mskcdIndicador.Mask = "###0"
        Me.mskcdIndicador.Name = "mskcdIndicador"
        Me.mskcdIndicador.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdIndicador.Size = New System.Drawing.Size(102, 20)
        Me.mskcdIndicador.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(529, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'txtDsIndicador
        '
        Me.txtDsIndicador.Caption = "Descrição:"
        Me.txtDsIndicador.ConsiderNullAsZero = False
        Me.txtDsIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsIndicador.KeyPreview = True
        Me.txtDsIndicador.Location = New System.Drawing.Point(94, 65)
        Me.txtDsIndicador.MaxLength = 50
        Me.txtDsIndicador.Name = "txtDsIndicador"
        Me.txtDsIndicador.Size = New System.Drawing.Size(419, 20)
        Me.txtDsIndicador.TabIndex = 2
        '
        'frmTipoIndicadorFuncional
        '
        Me.BorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(529, 352)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinObrigatorioFuncionario)
        Me.Controls.Add(Me.mskcdGrupoIndicador)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.cmdProximoIndicador)
        Me.Controls.Add(Me.cmdIndicadorAnterior)
        Me.Controls.Add(Me.cmdPrimeiroIndicador)
        Me.Controls.Add(Me.cmdUltimoIndicador)
        Me.Controls.Add(Me.mskcdIndicador)
        Me.Controls.Add(Me.txtDsIndicador)
        Me.HelpContextID = 501000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(396, 308)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoIndicadorFuncional"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Indicador Funcional"
        CType(Me.mskcdGrupoIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.trgSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
