<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigAssinaturaRelatorio
    Inherits SUControls.SUForm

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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigAssinaturaRelatorio))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraDados = New SUControls.SUFrame()
        Me.btnDown = New SUControls.SUFocusButton()
        Me.btnUp = New SUControls.SUFocusButton()
        Me.cboImprime = New SUControls.SUComboBox()
        Me.mskNrSaltoLinha = New SUControls.SUMask()
        Me.mskCdGrupoUG = New SUControls.SUMask()
        Me.trgAssinante = New SUControls.SUGrid()
        Me.lblImprime = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraDados.SuspendLayout()
        CType(Me.mskNrSaltoLinha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdGrupoUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgAssinante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.btnDown)
        Me.fraDados.Controls.Add(Me.btnUp)
        Me.fraDados.Controls.Add(Me.cboImprime)
        Me.fraDados.Controls.Add(Me.mskNrSaltoLinha)
        Me.fraDados.Controls.Add(Me.mskCdGrupoUG)
        Me.fraDados.Controls.Add(Me.trgAssinante)
        Me.fraDados.Controls.Add(Me.lblImprime)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(8, 40)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(561, 217)
        Me.fraDados.TabIndex = 0
        Me.fraDados.TabStop = False
        Me.fraDados.Text = "Dados"
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(538, 137)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Picture = CType(resources.GetObject("btnDown.Picture"), System.Drawing.Image)
        Me.btnDown.Size = New System.Drawing.Size(17, 19)
        Me.btnDown.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnDown.TabIndex = 7
        Me.btnDown.TabStop = False
        Me.btnDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDown.UseVisualStyleBackColor = False
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(538, 116)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Picture = CType(resources.GetObject("btnUp.Picture"), System.Drawing.Image)
        Me.btnUp.Size = New System.Drawing.Size(17, 19)
        Me.btnUp.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnUp.TabIndex = 6
        Me.btnUp.TabStop = False
        Me.btnUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnUp.UseVisualStyleBackColor = False
        '
        'cboImprime
        '
        Me.cboImprime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboImprime.Location = New System.Drawing.Point(104, 48)
        Me.cboImprime.Name = "cboImprime"
        Me.cboImprime.Size = New System.Drawing.Size(47, 21)
        Me.cboImprime.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboImprime.TabIndex = 2
        '
        'mskNrSaltoLinha
        '
        Me.mskNrSaltoLinha.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskNrSaltoLinha.Caption = "Linhas de intervalo para impressão da Assinatura:"
        Me.mskNrSaltoLinha.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskNrSaltoLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrSaltoLinha.KeyPreview = True
        Me.mskNrSaltoLinha.Location = New System.Drawing.Point(170, 48)
        Me.mskNrSaltoLinha.Mask = "##"
        Me.mskNrSaltoLinha.Name = "mskNrSaltoLinha"
        Me.mskNrSaltoLinha.Size = New System.Drawing.Size(269, 20)
        Me.mskNrSaltoLinha.TabIndex = 3
        '
        'mskCdGrupoUG
        '
        Me.mskCdGrupoUG.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskCdGrupoUG.Caption = "Unidade Gestora:"
        Me.mskCdGrupoUG.ConsiderNullAsZero = False
        Me.mskCdGrupoUG.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskCdGrupoUG.DescriptionLength = 33
        Me.mskCdGrupoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdGrupoUG.HelpButton = True
        Me.mskCdGrupoUG.KeyPreview = True
        Me.mskCdGrupoUG.Location = New System.Drawing.Point(12, 24)
        Me.mskCdGrupoUG.Mask = "0000"
        Me.mskCdGrupoUG.Name = "mskCdGrupoUG"
        Me.mskCdGrupoUG.Size = New System.Drawing.Size(525, 20)
        Me.mskCdGrupoUG.TabIndex = 1
        '
        'trgAssinante
        '
        Me.trgAssinante.AutoRedraw = True
        Me.trgAssinante.Editable = True
        Me.trgAssinante.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAssinante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAssinante.Header = "Assinantes"
        Me.trgAssinante.InsertEmptyRowOnEnter = True
        Me.trgAssinante.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugsNone
        SuGridColumn1.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLEdit
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.trgAssinante.Layouts.Add(SuGridLayout1)
        Me.trgAssinante.Location = New System.Drawing.Point(16, 80)
        Me.trgAssinante.Name = "trgAssinante"
        Me.trgAssinante.RemoveEmptyRowOnExit = True
        Me.trgAssinante.Size = New System.Drawing.Size(513, 121)
        Me.trgAssinante.TabIndex = 5
        Me.trgAssinante.UserLayout = False
        '
        'lblImprime
        '
        Me.lblImprime.BackColor = System.Drawing.SystemColors.Control
        Me.lblImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblImprime.Location = New System.Drawing.Point(56, 50)
        Me.lblImprime.Name = "lblImprime"
        Me.lblImprime.Size = New System.Drawing.Size(47, 17)
        Me.lblImprime.TabIndex = 4
        Me.lblImprime.Text = "Imprime:"
        Me.lblImprime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton4.AccessKey = "A"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Assinante"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(577, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'frmConfigAssinaturaRelatorio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(577, 265)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDados)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(151, 201)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmConfigAssinaturaRelatorio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "5009"
        Me.Text = "Configuração de Assinatura de Relatório"
        Me.fraDados.ResumeLayout(False)
        CType(Me.mskNrSaltoLinha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdGrupoUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgAssinante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents cboImprime As SUControls.SUComboBox
    Public WithEvents mskNrSaltoLinha As SUControls.SUMask
    Public WithEvents mskCdGrupoUG As SUControls.SUMask
    Public WithEvents trgAssinante As SUControls.SUGrid
    Public WithEvents lblImprime As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents btnDown As SUControls.SUFocusButton
    Public WithEvents btnUp As SUControls.SUFocusButton
End Class
