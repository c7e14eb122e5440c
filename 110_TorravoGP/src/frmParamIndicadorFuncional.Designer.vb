Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmParamIndicadorFuncional
    Inherits Torravo.GP.frmBase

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParamIndicadorFuncional))
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cboTabela = New SUControls.SUComboBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.trgSequencia = New SUControls.SUGrid()
        Me.cmdProximoIndicador = New SUControls.SUFocusButton()
        Me.cmdIndicadorAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroIndicador = New SUControls.SUFocusButton()
        Me.cmdUltimoIndicador = New SUControls.SUFocusButton()
        Me.mskcdIndicador = New SUControls.SUMask()
        Me.msknrNivel = New SUControls.SUMask()
        Me.Tabela = New SUControls.SULabel()
        Me.lblDsIndicador = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.trgSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(574, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'cboTabela
        '
        Me.cboTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabela.HelpContextID = 526002
        Me.cboTabela.Location = New System.Drawing.Point(104, 66)
        Me.cboTabela.Name = "cboTabela"
        Me.cboTabela.Size = New System.Drawing.Size(161, 21)
        Me.cboTabela.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTabela.TabIndex = 1
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.trgSequencia)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(32, 116)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(526, 223)
        Me.Frame3D1.TabIndex = 4
        Me.Frame3D1.TabStop = False
        '
        'trgSequencia
        '
        Me.trgSequencia.AutoRedraw = True
        Me.trgSequencia.Editable = True
        Me.trgSequencia.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSequencia.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = CType(0, Byte)
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn2.Length = 50
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = CType(0, Byte)
        SUGridColumn2.Width = 25
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Sequência"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "###0"
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = CType(0, Byte)
        SUGridColumn3.Width = 10
        SUGridColumn3.ZeroIsValid = True
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = CType(0, Byte)
        SUGridColumn4.Width = 20
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.trgSequencia.Layouts.Add(SUGridLayout1)
        Me.trgSequencia.LineInsertType = SUControls.SUGridLineInsertType.List
        Me.trgSequencia.Location = New System.Drawing.Point(8, 16)
        Me.trgSequencia.Name = "trgSequencia"
        Me.trgSequencia.Size = New System.Drawing.Size(509, 196)
        Me.trgSequencia.TabIndex = 4
        '
        'cmdProximoIndicador
        '
        Me.cmdProximoIndicador.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoIndicador.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoIndicador.HelpContextID = 5
        Me.cmdProximoIndicador.Image = CType(resources.GetObject("cmdProximoIndicador.Image"), System.Drawing.Image)
        Me.cmdProximoIndicador.Location = New System.Drawing.Point(195, 43)
        Me.cmdProximoIndicador.Name = "cmdProximoIndicador"
        Me.cmdProximoIndicador.Picture = CType(resources.GetObject("cmdProximoIndicador.Picture"), System.Drawing.Image)
        Me.cmdProximoIndicador.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoIndicador.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoIndicador.TabIndex = 7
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
        Me.cmdIndicadorAnterior.Location = New System.Drawing.Point(179, 43)
        Me.cmdIndicadorAnterior.Name = "cmdIndicadorAnterior"
        Me.cmdIndicadorAnterior.Picture = CType(resources.GetObject("cmdIndicadorAnterior.Picture"), System.Drawing.Image)
        Me.cmdIndicadorAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdIndicadorAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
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
        Me.cmdPrimeiroIndicador.HelpContextID = 3
        Me.cmdPrimeiroIndicador.Image = CType(resources.GetObject("cmdPrimeiroIndicador.Image"), System.Drawing.Image)
        Me.cmdPrimeiroIndicador.Location = New System.Drawing.Point(163, 43)
        Me.cmdPrimeiroIndicador.Name = "cmdPrimeiroIndicador"
        Me.cmdPrimeiroIndicador.Picture = CType(resources.GetObject("cmdPrimeiroIndicador.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroIndicador.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroIndicador.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroIndicador.TabIndex = 5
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
        Me.cmdUltimoIndicador.Location = New System.Drawing.Point(211, 43)
        Me.cmdUltimoIndicador.Name = "cmdUltimoIndicador"
        Me.cmdUltimoIndicador.Picture = CType(resources.GetObject("cmdUltimoIndicador.Picture"), System.Drawing.Image)
        Me.cmdUltimoIndicador.Size = New System.Drawing.Size(20, 19)
        Me.cmdUltimoIndicador.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoIndicador.TabIndex = 8
        Me.cmdUltimoIndicador.TabStop = False
        Me.cmdUltimoIndicador.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoIndicador.UseVisualStyleBackColor = False
        '
        'mskcdIndicador
        '
        Me.mskcdIndicador.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdIndicador.Caption = "Indicador:"
        Me.mskcdIndicador.ConsiderNullAsZero = False
        Me.mskcdIndicador.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicador.HelpButton = True
        Me.mskcdIndicador.HelpContextID = 526001
        Me.mskcdIndicador.KeyPreview = True
        Me.mskcdIndicador.Location = New System.Drawing.Point(48, 43)
        Me.mskcdIndicador.Mask = "###0"
        Me.mskcdIndicador.Name = "mskcdIndicador"
        Me.mskcdIndicador.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdIndicador.Size = New System.Drawing.Size(113, 20)
        Me.mskcdIndicador.TabIndex = 0
        '
        'msknrNivel
        '
        Me.msknrNivel.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrNivel.Caption = "Nível da Lotação:"
        Me.msknrNivel.ConsiderNullAsZero = False
        Me.msknrNivel.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrNivel.DescriptionLength = 25
        Me.msknrNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrNivel.HelpButton = True
        Me.msknrNivel.HelpContextID = 526003
        Me.msknrNivel.KeyPreview = True
        Me.msknrNivel.Location = New System.Drawing.Point(8, 93)
        Me.msknrNivel.Mask = "#0"
        Me.msknrNivel.Name = "msknrNivel"
        Me.msknrNivel.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrNivel.Size = New System.Drawing.Size(426, 20)
        Me.msknrNivel.TabIndex = 2
        '
        'Tabela
        '
        Me.Tabela.BackColor = System.Drawing.SystemColors.Control
        Me.Tabela.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Tabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Tabela.Location = New System.Drawing.Point(12, 69)
        Me.Tabela.Name = "Tabela"
        Me.Tabela.Size = New System.Drawing.Size(85, 17)
        Me.Tabela.TabIndex = 11
        Me.Tabela.Text = "Tabela:"
        Me.Tabela.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsIndicador
        '
        Me.lblDsIndicador.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsIndicador.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblDsIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsIndicador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsIndicador.Location = New System.Drawing.Point(235, 43)
        Me.lblDsIndicador.Name = "lblDsIndicador"
        Me.lblDsIndicador.Size = New System.Drawing.Size(328, 19)
        Me.lblDsIndicador.TabIndex = 9
        '
        'frmParamIndicadorFuncional
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(574, 355)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTabela)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.cmdProximoIndicador)
        Me.Controls.Add(Me.cmdIndicadorAnterior)
        Me.Controls.Add(Me.cmdPrimeiroIndicador)
        Me.Controls.Add(Me.cmdUltimoIndicador)
        Me.Controls.Add(Me.mskcdIndicador)
        Me.Controls.Add(Me.msknrNivel)
        Me.Controls.Add(Me.Tabela)
        Me.Controls.Add(Me.lblDsIndicador)
        Me.HelpContextID = 526000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(217, 404)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParamIndicadorFuncional"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Distribuição do Indicador Funcional"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.trgSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cboTabela As SUControls.SUComboBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgSequencia As SUControls.SUGrid
    Public WithEvents cmdProximoIndicador As SUControls.SUFocusButton
    Public WithEvents cmdIndicadorAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroIndicador As SUControls.SUFocusButton
    Public WithEvents cmdUltimoIndicador As SUControls.SUFocusButton
    Public WithEvents mskcdIndicador As SUControls.SUMask
    Public WithEvents msknrNivel As SUControls.SUMask
    Public WithEvents Tabela As SUControls.SULabel
    Public WithEvents lblDsIndicador As SUControls.SULabel
End Class
