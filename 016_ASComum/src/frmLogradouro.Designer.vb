<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogradouro
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim btnGrava As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnExclui As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnLimpa As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim layPosicao As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim colSegmento As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim colDescricaoSegmento As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim colBairro As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim colDescricaoBairro As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim colCEP As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim colTipoLogradouro As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim colDescricaoTipo As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.msknaLogradouro = New SUControls.SUMask()
        Me.msknmLogradouro = New SUControls.SUMask()
        Me.mskcdMunicipio = New SUControls.SUMask()
        Me.mskcdLogradouro = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgPosicaoLogradouro = New SUControls.SUGrid()
        Me.mskcdPais = New SUControls.SUMask()
        Me.mskcdUF = New SUControls.SUMask()
        CType(Me.msknaLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknmLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgPosicaoLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'msknaLogradouro
        '
        Me.msknaLogradouro.Caption = "Descrição Reduzida:"
        Me.msknaLogradouro.ConsiderNullAsZero = False
        Me.msknaLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknaLogradouro.KeyPreview = True
        Me.msknaLogradouro.Location = New System.Drawing.Point(15, 171)
        Me.msknaLogradouro.MaxLength = 30
        Me.msknaLogradouro.Name = "msknaLogradouro"
        Me.msknaLogradouro.Size = New System.Drawing.Size(349, 20)
        Me.msknaLogradouro.TabIndex = 5
        '
        'msknmLogradouro
        '
        Me.msknmLogradouro.Caption = "Descrição:"
        Me.msknmLogradouro.ConsiderNullAsZero = False
        Me.msknmLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknmLogradouro.KeyPreview = True
        Me.msknmLogradouro.Location = New System.Drawing.Point(63, 147)
        Me.msknmLogradouro.MaxLength = 50
        Me.msknmLogradouro.Name = "msknmLogradouro"
        Me.msknmLogradouro.Size = New System.Drawing.Size(485, 20)
        Me.msknmLogradouro.TabIndex = 4
        '
        'mskcdMunicipio
        '
        Me.mskcdMunicipio.Alignment = SUControls.SUMaskAlignment.maLeft
        Me.mskcdMunicipio.Caption = "Município:"
        Me.mskcdMunicipio.ConsiderNullAsZero = False
        Me.mskcdMunicipio.DataType = SUControls.SUMaskDataType.sutInteger
        Me.mskcdMunicipio.DescriptionLength = 35
        Me.mskcdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMunicipio.HelpButton = True
        Me.mskcdMunicipio.KeyPreview = True
        Me.mskcdMunicipio.Location = New System.Drawing.Point(63, 99)
        Me.mskcdMunicipio.Mask = "######"
        Me.mskcdMunicipio.Name = "mskcdMunicipio"
        Me.mskcdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.ssbHorizontal
        Me.mskcdMunicipio.Size = New System.Drawing.Size(521, 20)
        Me.mskcdMunicipio.TabIndex = 2
        '
        'mskcdLogradouro
        '
        Me.mskcdLogradouro.Alignment = SUControls.SUMaskAlignment.maLeft
        Me.mskcdLogradouro.Caption = "Código do Logradouro:"
        Me.mskcdLogradouro.ConsiderNullAsZero = False
        Me.mskcdLogradouro.DataType = SUControls.SUMaskDataType.sutInteger
        Me.mskcdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLogradouro.HelpButton = True
        Me.mskcdLogradouro.KeyPreview = True
        Me.mskcdLogradouro.Location = New System.Drawing.Point(7, 123)
        Me.mskcdLogradouro.Mask = "#######"
        Me.mskcdLogradouro.Name = "mskcdLogradouro"
        Me.mskcdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.ssbHorizontal
        Me.mskcdLogradouro.Size = New System.Drawing.Size(194, 20)
        Me.mskcdLogradouro.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        btnGrava.AccessKey = "G"
        btnGrava.[Default] = True
        btnGrava.Enabled = False
        btnGrava.Text = "Grava"
        btnExclui.AccessKey = "E"
        btnExclui.CausesValidation = False
        btnExclui.[Default] = True
        btnExclui.Enabled = False
        btnExclui.Text = "Exclui"
        btnLimpa.AccessKey = "L"
        btnLimpa.CausesValidation = False
        btnLimpa.[Default] = True
        btnLimpa.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(btnGrava)
        Me.sbbButtonBar.Buttons.Add(btnExclui)
        Me.sbbButtonBar.Buttons.Add(btnLimpa)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(618, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'trgPosicaoLogradouro
        '
        Me.trgPosicaoLogradouro.AutoRedraw = True
        Me.trgPosicaoLogradouro.Editable = True
        Me.trgPosicaoLogradouro.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPosicaoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPosicaoLogradouro.Header = "Posição do Logradouro"
        Me.trgPosicaoLogradouro.HeaderBackColor = System.Drawing.SystemColors.InactiveCaption
        Me.trgPosicaoLogradouro.HeaderFontStyle = SUControls.SUGridFontStyle.fssBold
        Me.trgPosicaoLogradouro.HelpContextID = 5
        Me.trgPosicaoLogradouro.InsertEmptyRowOnEnter = True
        Me.trgPosicaoLogradouro.KeyPreview = True
        colSegmento.Alignment = SUControls.SUGridAlignment.taCenterJustify
        colSegmento.DataType = SUControls.SUGridColumnDataType.sutInteger
        colSegmento.Header = "Seg."
        colSegmento.HeaderAlign = SUControls.SUGridAlignment.taCenterJustify
        colSegmento.Length = 0
        colSegmento.Mask = "##"
        colSegmento.Scrollbar = SUControls.SUGridScrollBar.ssbNone
        colSegmento.VListStyle = 0
        colSegmento.Width = 5
        colSegmento.ZeroIsValid = False
        colDescricaoSegmento.Alignment = SUControls.SUGridAlignment.taLeftJustify
        colDescricaoSegmento.Editable = True
        colDescricaoSegmento.Header = "Descrição do Segmento"
        colDescricaoSegmento.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        colDescricaoSegmento.Length = 20
        colDescricaoSegmento.Scrollbar = SUControls.SUGridScrollBar.ssbNone
        colDescricaoSegmento.VListStyle = 0
        colDescricaoSegmento.Width = 21
        colDescricaoSegmento.ZeroIsValid = False
        colBairro.Alignment = SUControls.SUGridAlignment.taCenterJustify
        colBairro.DataType = SUControls.SUGridColumnDataType.sutInteger
        colBairro.Editable = True
        colBairro.Header = "Bairro"
        colBairro.HeaderAlign = SUControls.SUGridAlignment.taCenterJustify
        colBairro.HelpButton = True
        colBairro.LeaveIfEmpty = True
        colBairro.Length = 0
        colBairro.Mask = "###"
        colBairro.Scrollbar = SUControls.SUGridScrollBar.ssbNone
        colBairro.VListStyle = 0
        colBairro.Width = 7
        colBairro.ZeroIsValid = False
        colDescricaoBairro.Alignment = SUControls.SUGridAlignment.taLeftJustify
        colDescricaoBairro.Header = "Descrição do Bairro"
        colDescricaoBairro.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        colDescricaoBairro.Length = 20
        colDescricaoBairro.Scrollbar = SUControls.SUGridScrollBar.ssbNone
        colDescricaoBairro.VListStyle = 0
        colDescricaoBairro.Width = 23
        colDescricaoBairro.ZeroIsValid = False
        colCEP.DataType = SUControls.SUGridColumnDataType.sutInteger
        colCEP.Editable = True
        colCEP.Header = "CEP"
        colCEP.Length = 0
        colCEP.Mask = "00000-000"
        colCEP.Scrollbar = SUControls.SUGridScrollBar.ssbNone
        colCEP.VListStyle = 0
        colCEP.Width = 9
        colCEP.ZeroIsValid = False
        colTipoLogradouro.Alignment = SUControls.SUGridAlignment.taCenterJustify
        colTipoLogradouro.DataType = SUControls.SUGridColumnDataType.sutInteger
        colTipoLogradouro.Editable = True
        colTipoLogradouro.Header = "Tipo de Log."
        colTipoLogradouro.HeaderAlign = SUControls.SUGridAlignment.taCenterJustify
        colTipoLogradouro.HelpButton = True
        colTipoLogradouro.Length = 0
        colTipoLogradouro.Mask = "##"
        colTipoLogradouro.Scrollbar = SUControls.SUGridScrollBar.ssbNone
        colTipoLogradouro.VListStyle = 0
        colTipoLogradouro.Width = 10
        colTipoLogradouro.ZeroIsValid = False
        colDescricaoTipo.Alignment = SUControls.SUGridAlignment.taLeftJustify
        colDescricaoTipo.Header = "Descrição"
        colDescricaoTipo.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        colDescricaoTipo.Scrollbar = SUControls.SUGridScrollBar.ssbNone
        colDescricaoTipo.VListStyle = 0
        colDescricaoTipo.Width = 13
        colDescricaoTipo.ZeroIsValid = False
        layPosicao.Columns.Add(colSegmento)
        layPosicao.Columns.Add(colDescricaoSegmento)
        layPosicao.Columns.Add(colBairro)
        layPosicao.Columns.Add(colDescricaoBairro)
        layPosicao.Columns.Add(colCEP)
        layPosicao.Columns.Add(colTipoLogradouro)
        layPosicao.Columns.Add(colDescricaoTipo)
        Me.trgPosicaoLogradouro.Layouts.Add(layPosicao)
        Me.trgPosicaoLogradouro.LineInsertType = SUControls.SUGridLineInsertType.glCurrent
        Me.trgPosicaoLogradouro.Location = New System.Drawing.Point(4, 196)
        Me.trgPosicaoLogradouro.Name = "trgPosicaoLogradouro"
        Me.trgPosicaoLogradouro.RemoveEmptyRowOnExit = True
        Me.trgPosicaoLogradouro.Size = New System.Drawing.Size(609, 139)
        Me.trgPosicaoLogradouro.TabIndex = 7
        '
        'mskcdPais
        '
        Me.mskcdPais.Alignment = SUControls.SUMaskAlignment.maLeft
        Me.mskcdPais.Caption = "País:"
        Me.mskcdPais.ConsiderNullAsZero = False
        Me.mskcdPais.DataType = SUControls.SUMaskDataType.sutInteger
        Me.mskcdPais.DescriptionLength = 30
        Me.mskcdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPais.HelpButton = True
        Me.mskcdPais.KeyPreview = True
        Me.mskcdPais.Location = New System.Drawing.Point(87, 52)
        Me.mskcdPais.Mask = "####"
        Me.mskcdPais.Name = "mskcdPais"
        Me.mskcdPais.Scrollbars = SUControls.SUMaskScrollbars.ssbHorizontal
        Me.mskcdPais.Size = New System.Drawing.Size(429, 20)
        Me.mskcdPais.TabIndex = 0
        '
        'mskcdUF
        '
        Me.mskcdUF.Alignment = SUControls.SUMaskAlignment.maLeft
        Me.mskcdUF.Caption = "UF:"
        Me.mskcdUF.ConsiderNullAsZero = False
        Me.mskcdUF.DataType = SUControls.SUMaskDataType.sutInteger
        Me.mskcdUF.DescriptionLength = 35
        Me.mskcdUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUF.HelpButton = True
        Me.mskcdUF.KeyPreview = True
        Me.mskcdUF.Location = New System.Drawing.Point(95, 75)
        Me.mskcdUF.Mask = "##"
        Me.mskcdUF.Name = "mskcdUF"
        Me.mskcdUF.Scrollbars = SUControls.SUMaskScrollbars.ssbHorizontal
        Me.mskcdUF.Size = New System.Drawing.Size(462, 20)
        Me.mskcdUF.TabIndex = 1
        '
        'frmLogradouro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(618, 342)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.msknaLogradouro)
        Me.Controls.Add(Me.msknmLogradouro)
        Me.Controls.Add(Me.mskcdMunicipio)
        Me.Controls.Add(Me.mskcdLogradouro)
        Me.Controls.Add(Me.trgPosicaoLogradouro)
        Me.Controls.Add(Me.mskcdPais)
        Me.Controls.Add(Me.mskcdUF)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(225, 206)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLogradouro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Logradouro"
        CType(Me.msknaLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknmLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgPosicaoLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents msknaLogradouro As SUControls.SUMask
    Public WithEvents msknmLogradouro As SUControls.SUMask
    Public WithEvents mskcdMunicipio As SUControls.SUMask
    Public WithEvents mskcdLogradouro As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgPosicaoLogradouro As SUControls.SUGrid
    Public WithEvents mskcdPais As SUControls.SUMask
    Public WithEvents mskcdUF As SUControls.SUMask

End Class
