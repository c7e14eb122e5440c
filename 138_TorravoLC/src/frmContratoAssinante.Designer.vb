<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContratoAssinante
    Inherits SUControls.SUForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContratoAssinante))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraAdicionaAssinante = New SUControls.SUFrame()
        Me.fbnCadastroOrdenador = New SUControls.SUFocuslessButton()
        Me.mskcdOrdenador = New SUControls.SUMask()
        Me.fbnCadastroResponsavel = New SUControls.SUFocuslessButton()
        Me.SuFocuslessButton2 = New SUControls.SUFocuslessButton()
        Me.mskcdRepresentante = New SUControls.SUMask()
        Me.ofbnCadastroIntegranteResponsavel = New SUControls.SUFocuslessButton()
        Me.trgAssinantes = New SUControls.SUGrid()
        Me.mskcdAssinante = New SUControls.SUMask()
        Me.mskcdResponsavel = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraAdicionaAssinante.SuspendLayout()
        CType(Me.mskcdOrdenador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdRepresentante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgAssinantes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAssinante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdResponsavel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraAdicionaAssinante
        '
        Me.fraAdicionaAssinante.BackColor = System.Drawing.SystemColors.Control
        Me.fraAdicionaAssinante.Controls.Add(Me.fbnCadastroOrdenador)
        Me.fraAdicionaAssinante.Controls.Add(Me.mskcdOrdenador)
        Me.fraAdicionaAssinante.Controls.Add(Me.fbnCadastroResponsavel)
        Me.fraAdicionaAssinante.Controls.Add(Me.SuFocuslessButton2)
        Me.fraAdicionaAssinante.Controls.Add(Me.mskcdRepresentante)
        Me.fraAdicionaAssinante.Controls.Add(Me.ofbnCadastroIntegranteResponsavel)
        Me.fraAdicionaAssinante.Controls.Add(Me.trgAssinantes)
        Me.fraAdicionaAssinante.Controls.Add(Me.mskcdAssinante)
        Me.fraAdicionaAssinante.Controls.Add(Me.mskcdResponsavel)
        Me.fraAdicionaAssinante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAdicionaAssinante.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAdicionaAssinante.Location = New System.Drawing.Point(8, 40)
        Me.fraAdicionaAssinante.Name = "fraAdicionaAssinante"
        Me.fraAdicionaAssinante.Size = New System.Drawing.Size(777, 333)
        Me.fraAdicionaAssinante.TabIndex = 1
        Me.fraAdicionaAssinante.TabStop = False
        Me.fraAdicionaAssinante.Text = "Assinantes"
        '
        'fbnCadastroOrdenador
        '
        Me.fbnCadastroOrdenador.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnCadastroOrdenador.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnCadastroOrdenador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnCadastroOrdenador.Image = CType(resources.GetObject("fbnCadastroOrdenador.Image"), System.Drawing.Image)
        Me.fbnCadastroOrdenador.Location = New System.Drawing.Point(237, 43)
        Me.fbnCadastroOrdenador.Name = "fbnCadastroOrdenador"
        Me.fbnCadastroOrdenador.Picture = CType(resources.GetObject("fbnCadastroOrdenador.Picture"), System.Drawing.Image)
        Me.fbnCadastroOrdenador.Size = New System.Drawing.Size(21, 17)
        Me.fbnCadastroOrdenador.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnCadastroOrdenador.TabIndex = 3
        Me.fbnCadastroOrdenador.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnCadastroOrdenador, "Cadastro de Ordenador de Despesa")
        Me.fbnCadastroOrdenador.UseVisualStyleBackColor = False
        '
        'mskcdOrdenador
        '
        Me.mskcdOrdenador.Alignment = SUControls.SUMaskAlignment.CaptionRightOfBox
        Me.mskcdOrdenador.Caption = "Ordenador:"
        Me.mskcdOrdenador.ConsiderNullAsZero = False
        Me.mskcdOrdenador.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdOrdenador.DescriptionLength = 30
        Me.mskcdOrdenador.DescriptionSpace = 250
        Me.mskcdOrdenador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrdenador.HelpButton = True
        Me.mskcdOrdenador.HelpContextID = 2
        Me.mskcdOrdenador.KeyPreview = True
        Me.mskcdOrdenador.Location = New System.Drawing.Point(109, 41)
        Me.mskcdOrdenador.Mask = "#####"
        Me.mskcdOrdenador.Name = "mskcdOrdenador"
        Me.mskcdOrdenador.Scrollbars = SUControls.SUMaskScrollbars.vbBoth
        Me.mskcdOrdenador.Size = New System.Drawing.Size(484, 20)
        Me.mskcdOrdenador.TabIndex = 2
        '
        'fbnCadastroResponsavel
        '
        Me.fbnCadastroResponsavel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnCadastroResponsavel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnCadastroResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnCadastroResponsavel.Image = CType(resources.GetObject("fbnCadastroResponsavel.Image"), System.Drawing.Image)
        Me.fbnCadastroResponsavel.Location = New System.Drawing.Point(237, 43)
        Me.fbnCadastroResponsavel.Name = "fbnCadastroResponsavel"
        Me.fbnCadastroResponsavel.Picture = CType(resources.GetObject("fbnCadastroResponsavel.Picture"), System.Drawing.Image)
        Me.fbnCadastroResponsavel.Size = New System.Drawing.Size(21, 17)
        Me.fbnCadastroResponsavel.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnCadastroResponsavel.TabIndex = 10
        Me.fbnCadastroResponsavel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnCadastroResponsavel, "Cadastro de Integrante")
        Me.fbnCadastroResponsavel.UseVisualStyleBackColor = False
        Me.fbnCadastroResponsavel.Visible = False
        '
        'SuFocuslessButton2
        '
        Me.SuFocuslessButton2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.SuFocuslessButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SuFocuslessButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuFocuslessButton2.Image = CType(resources.GetObject("SuFocuslessButton2.Image"), System.Drawing.Image)
        Me.SuFocuslessButton2.Location = New System.Drawing.Point(308, 67)
        Me.SuFocuslessButton2.Name = "SuFocuslessButton2"
        Me.SuFocuslessButton2.Picture = CType(resources.GetObject("SuFocuslessButton2.Picture"), System.Drawing.Image)
        Me.SuFocuslessButton2.Size = New System.Drawing.Size(21, 17)
        Me.SuFocuslessButton2.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.SuFocuslessButton2.TabIndex = 8
        Me.SuFocuslessButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.SuFocuslessButton2, "Cadastro de Representante")
        Me.SuFocuslessButton2.UseVisualStyleBackColor = False
        '
        'mskcdRepresentante
        '
        Me.mskcdRepresentante.Alignment = SUControls.SUMaskAlignment.CaptionRightOfBox
        Me.mskcdRepresentante.Caption = "Representante:"
        Me.mskcdRepresentante.ConsiderNullAsZero = False
        Me.mskcdRepresentante.DescriptionLength = 30
        Me.mskcdRepresentante.DescriptionSpace = 250
        Me.mskcdRepresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRepresentante.HelpButton = True
        Me.mskcdRepresentante.HelpContextID = 2
        Me.mskcdRepresentante.KeyPreview = True
        Me.mskcdRepresentante.Location = New System.Drawing.Point(89, 65)
        Me.mskcdRepresentante.MaxLength = 32767
        Me.mskcdRepresentante.Name = "mskcdRepresentante"
        Me.mskcdRepresentante.Scrollbars = SUControls.SUMaskScrollbars.vbBoth
        Me.mskcdRepresentante.Size = New System.Drawing.Size(573, 20)
        Me.mskcdRepresentante.TabIndex = 7
        '
        'ofbnCadastroIntegranteResponsavel
        '
        Me.ofbnCadastroIntegranteResponsavel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbnCadastroIntegranteResponsavel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbnCadastroIntegranteResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbnCadastroIntegranteResponsavel.Image = CType(resources.GetObject("ofbnCadastroIntegranteResponsavel.Image"), System.Drawing.Image)
        Me.ofbnCadastroIntegranteResponsavel.Location = New System.Drawing.Point(237, 19)
        Me.ofbnCadastroIntegranteResponsavel.Name = "ofbnCadastroIntegranteResponsavel"
        Me.ofbnCadastroIntegranteResponsavel.Picture = CType(resources.GetObject("ofbnCadastroIntegranteResponsavel.Picture"), System.Drawing.Image)
        Me.ofbnCadastroIntegranteResponsavel.Size = New System.Drawing.Size(21, 17)
        Me.ofbnCadastroIntegranteResponsavel.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbnCadastroIntegranteResponsavel.TabIndex = 1
        Me.ofbnCadastroIntegranteResponsavel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbnCadastroIntegranteResponsavel, "Cadastro de Integrante")
        Me.ofbnCadastroIntegranteResponsavel.UseVisualStyleBackColor = False
        '
        'trgAssinantes
        '
        Me.trgAssinantes.AutoRedraw = True
        Me.trgAssinantes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAssinantes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAssinantes.Header = "Assinantes"
        Me.trgAssinantes.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.vbRightJustify
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn1.Header = "Código"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.scrNone
        SuGridColumn1.VListStyle = SUControls.VListEditStyle.lListViewStyle
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.vbLeftJustify
        SuGridColumn2.Header = "Nome"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.vbLeftJustify
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.scrNone
        SuGridColumn2.ToolTipType = SUControls.SUGridToolTipType.showAsCellContents
        SuGridColumn2.VListStyle = SUControls.VListEditStyle.lListViewStyle
        SuGridColumn2.Width = 55
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.vbLeftJustify
        SuGridColumn3.Header = "E-mail"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.vbLeftJustify
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.scrNone
        SuGridColumn3.VListStyle = SUControls.VListEditStyle.lListViewStyle
        SuGridColumn3.Width = 20
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgAssinantes.Layouts.Add(SuGridLayout1)
        Me.trgAssinantes.Location = New System.Drawing.Point(6, 91)
        Me.trgAssinantes.Name = "trgAssinantes"
        Me.trgAssinantes.Size = New System.Drawing.Size(765, 229)
        Me.trgAssinantes.TabIndex = 9
        Me.trgAssinantes.UserLayout = False
        '
        'mskcdAssinante
        '
        Me.mskcdAssinante.Alignment = SUControls.SUMaskAlignment.CaptionRightOfBox
        Me.mskcdAssinante.Caption = "Assinante:"
        Me.mskcdAssinante.ConsiderNullAsZero = False
        Me.mskcdAssinante.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdAssinante.DescriptionLength = 30
        Me.mskcdAssinante.DescriptionSpace = 250
        Me.mskcdAssinante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAssinante.HelpButton = True
        Me.mskcdAssinante.HelpContextID = 2
        Me.mskcdAssinante.KeyPreview = True
        Me.mskcdAssinante.Location = New System.Drawing.Point(113, 17)
        Me.mskcdAssinante.Mask = "#####"
        Me.mskcdAssinante.Name = "mskcdAssinante"
        Me.mskcdAssinante.Scrollbars = SUControls.SUMaskScrollbars.vbBoth
        Me.mskcdAssinante.Size = New System.Drawing.Size(480, 20)
        Me.mskcdAssinante.TabIndex = 0
        '
        'mskcdResponsavel
        '
        Me.mskcdResponsavel.Alignment = SUControls.SUMaskAlignment.CaptionRightOfBox
        Me.mskcdResponsavel.Caption = "Responsável:"
        Me.mskcdResponsavel.ConsiderNullAsZero = False
        Me.mskcdResponsavel.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdResponsavel.DescriptionLength = 30
        Me.mskcdResponsavel.DescriptionSpace = 250
        Me.mskcdResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdResponsavel.HelpButton = True
        Me.mskcdResponsavel.HelpContextID = 2
        Me.mskcdResponsavel.KeyPreview = True
        Me.mskcdResponsavel.Location = New System.Drawing.Point(97, 41)
        Me.mskcdResponsavel.Mask = "#####"
        Me.mskcdResponsavel.Name = "mskcdResponsavel"
        Me.mskcdResponsavel.Scrollbars = SUControls.SUMaskScrollbars.vbBoth
        Me.mskcdResponsavel.Size = New System.Drawing.Size(496, 20)
        Me.mskcdResponsavel.TabIndex = 4
        Me.mskcdResponsavel.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(789, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmContratoAssinante
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(789, 378)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraAdicionaAssinante)
        Me.Location = New System.Drawing.Point(194, 137)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmContratoAssinante"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Adicionar Assinantes"
        Me.fraAdicionaAssinante.ResumeLayout(False)
        CType(Me.mskcdOrdenador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdRepresentante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgAssinantes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAssinante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdResponsavel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraAdicionaAssinante As SUControls.SUFrame
    Public WithEvents mskcdAssinante As SUControls.SUMask
    Public WithEvents trgAssinantes As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ofbnCadastroIntegranteResponsavel As SUControls.SUFocuslessButton
    Public WithEvents SuFocuslessButton2 As SUControls.SUFocuslessButton
    Public WithEvents mskcdRepresentante As SUControls.SUMask
    Public WithEvents fbnCadastroOrdenador As SUControls.SUFocuslessButton
    Public WithEvents mskcdOrdenador As SUControls.SUMask
    Public WithEvents mskcdResponsavel As SUControls.SUMask
    Public WithEvents fbnCadastroResponsavel As SUControls.SUFocuslessButton
End Class
