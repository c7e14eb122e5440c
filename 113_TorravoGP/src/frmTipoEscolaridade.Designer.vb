Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoEscolaridade
    Inherits Torravo.GP.frmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoEscolaridade))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraCargo = New SUControls.SUFrame()
        Me.trgCargo = New SUControls.SUGrid()
        Me.fraTpEscolaridade = New SUControls.SUFrame()
        Me.cmdEscolaridadeUltimo = New SUControls.SUFocusButton()
        Me.cmdEscolaridadePrimeiro = New SUControls.SUFocusButton()
        Me.cmdEscolaridadeAnterior = New SUControls.SUFocusButton()
        Me.cmdEscolaridadeProximo = New SUControls.SUFocusButton()
        Me.mskCdTipoEscolaridade = New SUControls.SUMask()
        Me.mskNmTipoEscolaridade = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraCargo.SuspendLayout()
        CType(Me.trgCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTpEscolaridade.SuspendLayout()
        CType(Me.mskCdTipoEscolaridade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNmTipoEscolaridade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraCargo
        '
        Me.fraCargo.BackColor = System.Drawing.SystemColors.Control
        Me.fraCargo.Controls.Add(Me.trgCargo)
        Me.fraCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCargo.Location = New System.Drawing.Point(4, 132)
        Me.fraCargo.Name = "fraCargo"
        Me.fraCargo.Size = New System.Drawing.Size(529, 263)
        Me.fraCargo.TabIndex = 9
        Me.fraCargo.TabStop = False
        Me.fraCargo.Text = "Cargos"
        '
        'trgCargo
        '
        Me.trgCargo.AutoRedraw = True
        Me.trgCargo.Editable = True
        Me.trgCargo.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCargo.InsertEmptyRowOnEnter = True
        Me.trgCargo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.LongDataType
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "A"
        SUGridColumn3.VList.Add(SUGridVListItem1)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 31
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgCargo.Layouts.Add(SUGridLayout1)
        Me.trgCargo.LineInsertType = SUControls.SUGridLineInsertType.NewLine
        Me.trgCargo.Location = New System.Drawing.Point(10, 22)
        Me.trgCargo.Name = "trgCargo"
        Me.trgCargo.Size = New System.Drawing.Size(509, 232)
        Me.trgCargo.TabIndex = 9
        Me.trgCargo.Tag = "3"
        '
        'fraTpEscolaridade
        '
        Me.fraTpEscolaridade.BackColor = System.Drawing.SystemColors.Control
        Me.fraTpEscolaridade.Controls.Add(Me.cmdEscolaridadeUltimo)
        Me.fraTpEscolaridade.Controls.Add(Me.cmdEscolaridadePrimeiro)
        Me.fraTpEscolaridade.Controls.Add(Me.cmdEscolaridadeAnterior)
        Me.fraTpEscolaridade.Controls.Add(Me.cmdEscolaridadeProximo)
        Me.fraTpEscolaridade.Controls.Add(Me.mskCdTipoEscolaridade)
        Me.fraTpEscolaridade.Controls.Add(Me.mskNmTipoEscolaridade)
        Me.fraTpEscolaridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTpEscolaridade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTpEscolaridade.Location = New System.Drawing.Point(2, 42)
        Me.fraTpEscolaridade.Name = "fraTpEscolaridade"
        Me.fraTpEscolaridade.Size = New System.Drawing.Size(531, 85)
        Me.fraTpEscolaridade.TabIndex = 0
        Me.fraTpEscolaridade.TabStop = False
        Me.fraTpEscolaridade.Text = "Tipo de Escolaridade"
        '
        'cmdEscolaridadeUltimo
        '
        Me.cmdEscolaridadeUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdEscolaridadeUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEscolaridadeUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEscolaridadeUltimo.Image = CType(resources.GetObject("cmdEscolaridadeUltimo.Image"), System.Drawing.Image)
        Me.cmdEscolaridadeUltimo.Location = New System.Drawing.Point(181, 24)
        Me.cmdEscolaridadeUltimo.Name = "cmdEscolaridadeUltimo"
        Me.cmdEscolaridadeUltimo.Picture = CType(resources.GetObject("cmdEscolaridadeUltimo.Picture"), System.Drawing.Image)
        Me.cmdEscolaridadeUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdEscolaridadeUltimo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdEscolaridadeUltimo.TabIndex = 5
        Me.cmdEscolaridadeUltimo.TabStop = False
        Me.cmdEscolaridadeUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEscolaridadeUltimo.UseVisualStyleBackColor = False
        '
        'cmdEscolaridadePrimeiro
        '
        Me.cmdEscolaridadePrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdEscolaridadePrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEscolaridadePrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEscolaridadePrimeiro.Image = CType(resources.GetObject("cmdEscolaridadePrimeiro.Image"), System.Drawing.Image)
        Me.cmdEscolaridadePrimeiro.Location = New System.Drawing.Point(130, 24)
        Me.cmdEscolaridadePrimeiro.Name = "cmdEscolaridadePrimeiro"
        Me.cmdEscolaridadePrimeiro.Picture = CType(resources.GetObject("cmdEscolaridadePrimeiro.Picture"), System.Drawing.Image)
        Me.cmdEscolaridadePrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdEscolaridadePrimeiro.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdEscolaridadePrimeiro.TabIndex = 2
        Me.cmdEscolaridadePrimeiro.TabStop = False
        Me.cmdEscolaridadePrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEscolaridadePrimeiro.UseVisualStyleBackColor = False
        '
        'cmdEscolaridadeAnterior
        '
        Me.cmdEscolaridadeAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdEscolaridadeAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEscolaridadeAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEscolaridadeAnterior.Image = CType(resources.GetObject("cmdEscolaridadeAnterior.Image"), System.Drawing.Image)
        Me.cmdEscolaridadeAnterior.Location = New System.Drawing.Point(147, 24)
        Me.cmdEscolaridadeAnterior.Name = "cmdEscolaridadeAnterior"
        Me.cmdEscolaridadeAnterior.Picture = CType(resources.GetObject("cmdEscolaridadeAnterior.Picture"), System.Drawing.Image)
        Me.cmdEscolaridadeAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdEscolaridadeAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdEscolaridadeAnterior.TabIndex = 3
        Me.cmdEscolaridadeAnterior.TabStop = False
        Me.cmdEscolaridadeAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEscolaridadeAnterior.UseVisualStyleBackColor = False
        '
        'cmdEscolaridadeProximo
        '
        Me.cmdEscolaridadeProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdEscolaridadeProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEscolaridadeProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEscolaridadeProximo.Image = CType(resources.GetObject("cmdEscolaridadeProximo.Image"), System.Drawing.Image)
        Me.cmdEscolaridadeProximo.Location = New System.Drawing.Point(164, 24)
        Me.cmdEscolaridadeProximo.Name = "cmdEscolaridadeProximo"
        Me.cmdEscolaridadeProximo.Picture = CType(resources.GetObject("cmdEscolaridadeProximo.Picture"), System.Drawing.Image)
        Me.cmdEscolaridadeProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdEscolaridadeProximo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdEscolaridadeProximo.TabIndex = 4
        Me.cmdEscolaridadeProximo.TabStop = False
        Me.cmdEscolaridadeProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEscolaridadeProximo.UseVisualStyleBackColor = False
        '
        'mskCdTipoEscolaridade
        '
        Me.mskCdTipoEscolaridade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTipoEscolaridade.Caption = "Código:"
        Me.mskCdTipoEscolaridade.ConsiderNullAsZero = False
        Me.mskCdTipoEscolaridade.DataType = SUControls.SUMaskDataType.LongDataType
        Me.mskCdTipoEscolaridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoEscolaridade.HelpButton = True
        Me.mskCdTipoEscolaridade.KeyPreview = True
        Me.mskCdTipoEscolaridade.Location = New System.Drawing.Point(32, 24)
        Me.mskCdTipoEscolaridade.Mask = "0"
        Me.mskCdTipoEscolaridade.Name = "mskCdTipoEscolaridade"
        Me.mskCdTipoEscolaridade.Size = New System.Drawing.Size(97, 20)
        Me.mskCdTipoEscolaridade.TabIndex = 1
        '
        'mskNmTipoEscolaridade
        '
        Me.mskNmTipoEscolaridade.Caption = "Descrição:"
        Me.mskNmTipoEscolaridade.ConsiderNullAsZero = False
        Me.mskNmTipoEscolaridade.Enabled = False
        Me.mskNmTipoEscolaridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNmTipoEscolaridade.KeyPreview = True
        Me.mskNmTipoEscolaridade.Location = New System.Drawing.Point(16, 52)
        Me.mskNmTipoEscolaridade.MaxLength = 30
        Me.mskNmTipoEscolaridade.Name = "mskNmTipoEscolaridade"
        Me.mskNmTipoEscolaridade.Size = New System.Drawing.Size(290, 20)
        Me.mskNmTipoEscolaridade.TabIndex = 6
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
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
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(536, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'frmTipoEscolaridade
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(536, 398)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraCargo)
        Me.Controls.Add(Me.fraTpEscolaridade)
        Me.HelpContextID = 246000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(281, 166)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoEscolaridade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Escolaridade Mínima do Cargo"
        Me.fraCargo.ResumeLayout(False)
        CType(Me.trgCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTpEscolaridade.ResumeLayout(False)
        CType(Me.mskCdTipoEscolaridade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNmTipoEscolaridade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraCargo As SUControls.SUFrame
    Public WithEvents trgCargo As SUControls.SUGrid
    Public WithEvents fraTpEscolaridade As SUControls.SUFrame
    Public WithEvents cmdEscolaridadeUltimo As SUControls.SUFocusButton
    Public WithEvents cmdEscolaridadePrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdEscolaridadeAnterior As SUControls.SUFocusButton
    Public WithEvents cmdEscolaridadeProximo As SUControls.SUFocusButton
    Public WithEvents mskCdTipoEscolaridade As SUControls.SUMask
    Public WithEvents mskNmTipoEscolaridade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
