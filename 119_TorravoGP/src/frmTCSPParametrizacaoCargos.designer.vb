<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPParametrizacaoCargos
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not components Is Nothing Then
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCSPParametrizacaoCargos))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Command1 = New SUControls.SUCommandButton
        Me.ocxFrame2 = New SUControls.SUFrame
        Me.OptComissao = New SUControls.SUOptionButton
        Me.OptContratados = New SUControls.SUOptionButton
        Me.OptPermanente = New SUControls.SUOptionButton
        Me.frmAgente = New SUControls.SUFrame
        Me.cmdProximo = New SUControls.SUFocusButton
        Me.cmdAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiro = New SUControls.SUFocusButton
        Me.cmdUltimo = New SUControls.SUFocusButton
        Me.txtDsgrupo = New SUControls.SUMask
        Me.mskcdGrupo = New SUControls.SUMask
        Me.txtdsObs = New SUControls.SUMask
        Me.frmCargos = New SUControls.SUFrame
        Me.tgrnrCampo = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.ocxFrame1 = New SUControls.SUFrame
        Me.cmdproximocargo = New SUControls.SUFocusButton
        Me.cmdanteriorcargo = New SUControls.SUFocusButton
        Me.cmdprimeiroCargo = New SUControls.SUFocusButton
        Me.cmdultimocargo = New SUControls.SUFocusButton
        Me.txtdsCargoTCE = New SUControls.SUMask
        Me.mskcdcargotce = New SUControls.SUMask
        Me.ocxFrame2.SuspendLayout()
        Me.frmAgente.SuspendLayout()
        CType(Me.txtDsgrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsObs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmCargos.SuspendLayout()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxFrame1.SuspendLayout()
        CType(Me.txtdsCargoTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdcargotce, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Enabled = False
        Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(232, 584)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(129, 41)
        Me.Command1.TabIndex = 27
        Me.Command1.Text = "tabelas"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'ocxFrame2
        '
        Me.ocxFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame2.Controls.Add(Me.OptComissao)
        Me.ocxFrame2.Controls.Add(Me.OptContratados)
        Me.ocxFrame2.Controls.Add(Me.OptPermanente)
        Me.ocxFrame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame2.Location = New System.Drawing.Point(8, 200)
        Me.ocxFrame2.Name = "ocxFrame2"
        Me.ocxFrame2.Size = New System.Drawing.Size(641, 49)
        Me.ocxFrame2.TabIndex = 3
        Me.ocxFrame2.TabStop = False
        Me.ocxFrame2.Text = "Forma de Provimento"
        '
        'OptComissao
        '
        Me.OptComissao.BackColor = System.Drawing.SystemColors.Control
        Me.OptComissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptComissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptComissao.Location = New System.Drawing.Point(240, 16)
        Me.OptComissao.Name = "OptComissao"
        Me.OptComissao.Size = New System.Drawing.Size(139, 21)
        Me.OptComissao.TabIndex = 4
        Me.OptComissao.TabStop = True
        Me.OptComissao.Text = "Cargos em &Comissão"
        Me.OptComissao.UseVisualStyleBackColor = False
        '
        'OptContratados
        '
        Me.OptContratados.BackColor = System.Drawing.SystemColors.Control
        Me.OptContratados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptContratados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptContratados.Location = New System.Drawing.Point(488, 16)
        Me.OptContratados.Name = "OptContratados"
        Me.OptContratados.Size = New System.Drawing.Size(107, 21)
        Me.OptContratados.TabIndex = 5
        Me.OptContratados.TabStop = True
        Me.OptContratados.Text = "Con&tratados"
        Me.OptContratados.UseVisualStyleBackColor = False
        '
        'OptPermanente
        '
        Me.OptPermanente.BackColor = System.Drawing.SystemColors.Control
        Me.OptPermanente.Checked = True
        Me.OptPermanente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptPermanente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPermanente.Location = New System.Drawing.Point(40, 16)
        Me.OptPermanente.Name = "OptPermanente"
        Me.OptPermanente.Size = New System.Drawing.Size(139, 21)
        Me.OptPermanente.TabIndex = 3
        Me.OptPermanente.TabStop = True
        Me.OptPermanente.Text = "Quadro &Permanente"
        Me.OptPermanente.UseVisualStyleBackColor = False
        '
        'frmAgente
        '
        Me.frmAgente.BackColor = System.Drawing.SystemColors.Control
        Me.frmAgente.Controls.Add(Me.cmdProximo)
        Me.frmAgente.Controls.Add(Me.cmdAnterior)
        Me.frmAgente.Controls.Add(Me.cmdPrimeiro)
        Me.frmAgente.Controls.Add(Me.cmdUltimo)
        Me.frmAgente.Controls.Add(Me.txtDsgrupo)
        Me.frmAgente.Controls.Add(Me.mskcdGrupo)
        Me.frmAgente.Controls.Add(Me.txtdsObs)
        Me.frmAgente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmAgente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmAgente.Location = New System.Drawing.Point(8, 41)
        Me.frmAgente.Name = "frmAgente"
        Me.frmAgente.Size = New System.Drawing.Size(641, 151)
        Me.frmAgente.TabIndex = 0
        Me.frmAgente.TabStop = False
        Me.frmAgente.Text = "Grupo do TCE"
        '
        'cmdProximo
        '
        Me.cmdProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximo.Image = CType(resources.GetObject("cmdProximo.Image"), System.Drawing.Image)
        Me.cmdProximo.Location = New System.Drawing.Point(179, 20)
        Me.cmdProximo.Name = "cmdProximo"
        Me.cmdProximo.Picture = CType(resources.GetObject("cmdProximo.Picture"), System.Drawing.Image)
        Me.cmdProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdProximo.TabIndex = 10
        Me.cmdProximo.TabStop = False
        Me.cmdProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximo.UseVisualStyleBackColor = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnterior.Image = CType(resources.GetObject("cmdAnterior.Image"), System.Drawing.Image)
        Me.cmdAnterior.Location = New System.Drawing.Point(163, 20)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Picture = CType(resources.GetObject("cmdAnterior.Picture"), System.Drawing.Image)
        Me.cmdAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnterior.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdAnterior.TabIndex = 11
        Me.cmdAnterior.TabStop = False
        Me.cmdAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiro
        '
        Me.cmdPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiro.Image = CType(resources.GetObject("cmdPrimeiro.Image"), System.Drawing.Image)
        Me.cmdPrimeiro.Location = New System.Drawing.Point(146, 20)
        Me.cmdPrimeiro.Name = "cmdPrimeiro"
        Me.cmdPrimeiro.Picture = CType(resources.GetObject("cmdPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiro.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdPrimeiro.TabIndex = 12
        Me.cmdPrimeiro.TabStop = False
        Me.cmdPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdUltimo
        '
        Me.cmdUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimo.Image = CType(resources.GetObject("cmdUltimo.Image"), System.Drawing.Image)
        Me.cmdUltimo.Location = New System.Drawing.Point(195, 20)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Picture = CType(resources.GetObject("cmdUltimo.Picture"), System.Drawing.Image)
        Me.cmdUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdUltimo.TabIndex = 13
        Me.cmdUltimo.TabStop = False
        Me.cmdUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimo.UseVisualStyleBackColor = False
        '
        'txtDsgrupo
        '
        Me.txtDsgrupo.Caption = "Descrição:"
        Me.txtDsgrupo.ConsiderNullAsZero = False
        Me.txtDsgrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsgrupo.KeyPreview = True
        Me.txtDsgrupo.Location = New System.Drawing.Point(29, 43)
        Me.txtDsgrupo.MaxLength = 70
        Me.txtDsgrupo.Name = "txtDsgrupo"
        Me.txtDsgrupo.Size = New System.Drawing.Size(607, 20)
        Me.txtDsgrupo.TabIndex = 1
        '
        'mskcdGrupo
        '
        Me.mskcdGrupo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdGrupo.Caption = "Código:"
        Me.mskcdGrupo.ConsiderNullAsZero = False
        Me.mskcdGrupo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupo.HelpButton = True
        Me.mskcdGrupo.KeyPreview = True
        Me.mskcdGrupo.Location = New System.Drawing.Point(45, 20)
        Me.mskcdGrupo.Mask = "####"
        Me.mskcdGrupo.Name = "mskcdGrupo"
        Me.mskcdGrupo.Required = True
        Me.mskcdGrupo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdGrupo.Size = New System.Drawing.Size(101, 20)
        Me.mskcdGrupo.TabIndex = 0
        '
        'txtdsObs
        '
        Me.txtdsObs.Caption = "Nota Explicativa:"
        Me.txtdsObs.ConsiderNullAsZero = False
        Me.txtdsObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsObs.KeyPreview = True
        Me.txtdsObs.Location = New System.Drawing.Point(1, 72)
        Me.txtdsObs.MaxLength = 255
        Me.txtdsObs.MultiLine = True
        Me.txtdsObs.Name = "txtdsObs"
        Me.txtdsObs.Size = New System.Drawing.Size(635, 67)
        Me.txtdsObs.TabIndex = 2
        '
        'frmCargos
        '
        Me.frmCargos.BackColor = System.Drawing.SystemColors.Control
        Me.frmCargos.Controls.Add(Me.tgrnrCampo)
        Me.frmCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmCargos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmCargos.Location = New System.Drawing.Point(8, 336)
        Me.frmCargos.Name = "frmCargos"
        Me.frmCargos.Size = New System.Drawing.Size(642, 185)
        Me.frmCargos.TabIndex = 8
        Me.frmCargos.TabStop = False
        Me.frmCargos.Text = "Cargos"
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.BackColor = System.Drawing.Color.White
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.Solid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.InsertEmptyRowOnEnter = True
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.lft
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.lft
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 50
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 53
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.LineBelow
        Me.tgrnrCampo.Location = New System.Drawing.Point(8, 16)
        Me.tgrnrCampo.MarqueeStyle = SUControls.SUGridMarqueeStyle.Free
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.RemoveEmptyRowOnExit = True
        Me.tgrnrCampo.Size = New System.Drawing.Size(629, 160)
        Me.tgrnrCampo.TabIndex = 8
        Me.tgrnrCampo.Tag = "0"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(659, 39)
        Me.sbbButtonBar.TabIndex = 15
        '
        'ocxFrame1
        '
        Me.ocxFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame1.Controls.Add(Me.cmdproximocargo)
        Me.ocxFrame1.Controls.Add(Me.cmdanteriorcargo)
        Me.ocxFrame1.Controls.Add(Me.cmdprimeiroCargo)
        Me.ocxFrame1.Controls.Add(Me.cmdultimocargo)
        Me.ocxFrame1.Controls.Add(Me.txtdsCargoTCE)
        Me.ocxFrame1.Controls.Add(Me.mskcdcargotce)
        Me.ocxFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame1.Location = New System.Drawing.Point(8, 256)
        Me.ocxFrame1.Name = "ocxFrame1"
        Me.ocxFrame1.Size = New System.Drawing.Size(641, 71)
        Me.ocxFrame1.TabIndex = 6
        Me.ocxFrame1.TabStop = False
        Me.ocxFrame1.Text = "Cargo do TCE"
        '
        'cmdproximocargo
        '
        Me.cmdproximocargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdproximocargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdproximocargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdproximocargo.Image = CType(resources.GetObject("cmdproximocargo.Image"), System.Drawing.Image)
        Me.cmdproximocargo.Location = New System.Drawing.Point(165, 20)
        Me.cmdproximocargo.Name = "cmdproximocargo"
        Me.cmdproximocargo.Picture = CType(resources.GetObject("cmdproximocargo.Picture"), System.Drawing.Image)
        Me.cmdproximocargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdproximocargo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdproximocargo.TabIndex = 19
        Me.cmdproximocargo.TabStop = False
        Me.cmdproximocargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdproximocargo.UseVisualStyleBackColor = False
        '
        'cmdanteriorcargo
        '
        Me.cmdanteriorcargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdanteriorcargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdanteriorcargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdanteriorcargo.Image = CType(resources.GetObject("cmdanteriorcargo.Image"), System.Drawing.Image)
        Me.cmdanteriorcargo.Location = New System.Drawing.Point(149, 20)
        Me.cmdanteriorcargo.Name = "cmdanteriorcargo"
        Me.cmdanteriorcargo.Picture = CType(resources.GetObject("cmdanteriorcargo.Picture"), System.Drawing.Image)
        Me.cmdanteriorcargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdanteriorcargo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdanteriorcargo.TabIndex = 20
        Me.cmdanteriorcargo.TabStop = False
        Me.cmdanteriorcargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdanteriorcargo.UseVisualStyleBackColor = False
        '
        'cmdprimeiroCargo
        '
        Me.cmdprimeiroCargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdprimeiroCargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdprimeiroCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdprimeiroCargo.Image = CType(resources.GetObject("cmdprimeiroCargo.Image"), System.Drawing.Image)
        Me.cmdprimeiroCargo.Location = New System.Drawing.Point(132, 20)
        Me.cmdprimeiroCargo.Name = "cmdprimeiroCargo"
        Me.cmdprimeiroCargo.Picture = CType(resources.GetObject("cmdprimeiroCargo.Picture"), System.Drawing.Image)
        Me.cmdprimeiroCargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdprimeiroCargo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdprimeiroCargo.TabIndex = 21
        Me.cmdprimeiroCargo.TabStop = False
        Me.cmdprimeiroCargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdprimeiroCargo.UseVisualStyleBackColor = False
        '
        'cmdultimocargo
        '
        Me.cmdultimocargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdultimocargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdultimocargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdultimocargo.Image = CType(resources.GetObject("cmdultimocargo.Image"), System.Drawing.Image)
        Me.cmdultimocargo.Location = New System.Drawing.Point(181, 20)
        Me.cmdultimocargo.Name = "cmdultimocargo"
        Me.cmdultimocargo.Picture = CType(resources.GetObject("cmdultimocargo.Picture"), System.Drawing.Image)
        Me.cmdultimocargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdultimocargo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdultimocargo.TabIndex = 22
        Me.cmdultimocargo.TabStop = False
        Me.cmdultimocargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdultimocargo.UseVisualStyleBackColor = False
        '
        'txtdsCargoTCE
        '
        Me.txtdsCargoTCE.Caption = "Descrição:"
        Me.txtdsCargoTCE.ConsiderNullAsZero = False
        Me.txtdsCargoTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCargoTCE.KeyPreview = True
        Me.txtdsCargoTCE.Location = New System.Drawing.Point(15, 43)
        Me.txtdsCargoTCE.MaxLength = 70
        Me.txtdsCargoTCE.Name = "txtdsCargoTCE"
        Me.txtdsCargoTCE.Size = New System.Drawing.Size(616, 20)
        Me.txtdsCargoTCE.TabIndex = 7
        '
        'mskcdcargotce
        '
        Me.mskcdcargotce.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdcargotce.Caption = "Código:"
        Me.mskcdcargotce.ConsiderNullAsZero = False
        Me.mskcdcargotce.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdcargotce.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdcargotce.HelpButton = True
        Me.mskcdcargotce.KeyPreview = True
        Me.mskcdcargotce.Location = New System.Drawing.Point(31, 20)
        Me.mskcdcargotce.Mask = "####"
        Me.mskcdcargotce.Name = "mskcdcargotce"
        Me.mskcdcargotce.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdcargotce.Size = New System.Drawing.Size(101, 20)
        Me.mskcdcargotce.TabIndex = 6
        '
        'frmTCSPParametrizacaoCargos
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(659, 532)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.ocxFrame2)
        Me.Controls.Add(Me.frmAgente)
        Me.Controls.Add(Me.frmCargos)
        Me.Controls.Add(Me.ocxFrame1)
        Me.HelpContextID = 774000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(251, 98)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPParametrizacaoCargos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização de Cargos"
        Me.ocxFrame2.ResumeLayout(False)
        Me.frmAgente.ResumeLayout(False)
        CType(Me.txtDsgrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsObs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmCargos.ResumeLayout(False)
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxFrame1.ResumeLayout(False)
        CType(Me.txtdsCargoTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdcargotce, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Command1 As SUControls.SUCommandButton
    Public WithEvents ocxFrame2 As SUControls.SUFrame
    Public WithEvents OptComissao As SUControls.SUOptionButton
    Public WithEvents OptContratados As SUControls.SUOptionButton
    Public WithEvents OptPermanente As SUControls.SUOptionButton
    Public WithEvents frmAgente As SUControls.SUFrame
    Public WithEvents cmdProximo As SUControls.SUFocusButton
    Public WithEvents cmdAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdUltimo As SUControls.SUFocusButton
    Public WithEvents txtDsgrupo As SUControls.SUMask
    Public WithEvents mskcdGrupo As SUControls.SUMask
    Public WithEvents txtdsObs As SUControls.SUMask
    Public WithEvents frmCargos As SUControls.SUFrame
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ocxFrame1 As SUControls.SUFrame
    Public WithEvents cmdproximocargo As SUControls.SUFocusButton
    Public WithEvents cmdanteriorcargo As SUControls.SUFocusButton
    Public WithEvents cmdprimeiroCargo As SUControls.SUFocusButton
    Public WithEvents cmdultimocargo As SUControls.SUFocusButton
    Public WithEvents txtdsCargoTCE As SUControls.SUMask
    Public WithEvents mskcdcargotce As SUControls.SUMask
End Class
