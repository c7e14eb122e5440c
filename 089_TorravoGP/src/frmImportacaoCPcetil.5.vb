' Designer half of an MDI child form that lays out month/year, two organogram codes, a file path,
' a management-unit list and a two-button bar, plus a hidden wait panel; Dispose releases the
' component container.
Partial Public Class frmImportacaoCPcetil
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so base disposal still happens if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportacaoCPcetil))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.lstUnidadeGestora = New SUControls.SUListBox()
        Me.txtdsCaminho = New SUControls.SUMask()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.msknrAnoExercicio = New SUControls.SUMask()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.mskcdOrganogramaCarga = New SUControls.SUMask()
        Me.lblUnidadeGestora = New SUControls.SULabel()
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganogramaCarga, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstUnidadeGestora
        '
        Me.lstUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstUnidadeGestora.HelpContextID = 553000
        Me.lstUnidadeGestora.Location = New System.Drawing.Point(172, 146)
        Me.lstUnidadeGestora.Name = "lstUnidadeGestora"
        Me.lstUnidadeGestora.Size = New System.Drawing.Size(503, 56)
        Me.lstUnidadeGestora.TabIndex = 6
        '
        'txtdsCaminho
        '
        Me.txtdsCaminho.Caption = "Localização dos Arquivos:"
        Me.txtdsCaminho.ConsiderNullAsZero = False
        Me.txtdsCaminho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCaminho.HelpButton = True
        Me.txtdsCaminho.HelpContextID = 553000
        Me.txtdsCaminho.KeyPreview = True
        Me.txtdsCaminho.Location = New System.Drawing.Point(40, 122)
        Me.txtdsCaminho.MaxLength = 150
        Me.txtdsCaminho.Name = "txtdsCaminho"
        Me.txtdsCaminho.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.txtdsCaminho.Size = New System.Drawing.Size(631, 20)
        Me.txtdsCaminho.TabIndex = 3
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdOrganograma.Caption = "Organograma Contábil:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdOrganograma.DescriptionLength = 40
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.HelpButton = True
        Me.mskcdOrganograma.HelpContextID = 553000
        Me.mskcdOrganograma.KeyPreview = True
        Me.mskcdOrganograma.Location = New System.Drawing.Point(56, 70)
        Me.mskcdOrganograma.Mask = "##"
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdOrganograma.Size = New System.Drawing.Size(617, 21)
        Me.mskcdOrganograma.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "X"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Executa"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.HelpContextID = 553000
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(681, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'msknrAnoExercicio
        '
        Me.msknrAnoExercicio.Caption = "Mês e Ano do Exercício:"
        Me.msknrAnoExercicio.ConsiderNullAsZero = False
        Me.msknrAnoExercicio.DataType = SUControls.SUMaskDataType.Date
        Me.msknrAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrAnoExercicio.HelpButton = True
        Me.msknrAnoExercicio.HelpContextID = 553000
        Me.msknrAnoExercicio.KeyPreview = True
        Me.msknrAnoExercicio.Location = New System.Drawing.Point(44, 44)
        Me.msknrAnoExercicio.Mask = "MM/YYYY"
        Me.msknrAnoExercicio.Name = "msknrAnoExercicio"
        Me.msknrAnoExercicio.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrAnoExercicio.Size = New System.Drawing.Size(197, 21)
        Me.msknrAnoExercicio.TabIndex = 0
        Me.msknrAnoExercicio.Version = SUControls.SUMaskButton.Object
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = CType(7, VBLibrary.Threed.Constants_Alignment)
        Me.pnlAviso.BackColor = System.Drawing.Color.Blue
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.pnlAviso.Location = New System.Drawing.Point(70, 210)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
        Me.pnlAviso.Size = New System.Drawing.Size(495, 23)
        Me.pnlAviso.TabIndex = 5
        Me.pnlAviso.Text = "Aguarde... Processando "
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'mskcdOrganogramaCarga
        '
        Me.mskcdOrganogramaCarga.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdOrganogramaCarga.Caption = "Organograma para Local Contábil:"
        Me.mskcdOrganogramaCarga.ConsiderNullAsZero = False
        Me.mskcdOrganogramaCarga.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdOrganogramaCarga.DescriptionLength = 40
        Me.mskcdOrganogramaCarga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganogramaCarga.HelpButton = True
        Me.mskcdOrganogramaCarga.HelpContextID = 553000
        Me.mskcdOrganogramaCarga.KeyPreview = True
        Me.mskcdOrganogramaCarga.Location = New System.Drawing.Point(0, 96)
        Me.mskcdOrganogramaCarga.Mask = "##"
        Me.mskcdOrganogramaCarga.Name = "mskcdOrganogramaCarga"
        Me.mskcdOrganogramaCarga.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdOrganogramaCarga.Size = New System.Drawing.Size(673, 21)
        Me.mskcdOrganogramaCarga.TabIndex = 2
        '
        'lblUnidadeGestora
        '
        Me.lblUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeGestora.Location = New System.Drawing.Point(80, 148)
        Me.lblUnidadeGestora.Name = "lblUnidadeGestora"
        Me.lblUnidadeGestora.Size = New System.Drawing.Size(96, 17)
        Me.lblUnidadeGestora.TabIndex = 7
        Me.lblUnidadeGestora.Text = "Unidade Gestora:"
        '
        'frmImportacaoCPcetil
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(681, 256)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lstUnidadeGestora)
        Me.Controls.Add(Me.txtdsCaminho)
        Me.Controls.Add(Me.mskcdOrganograma)
        Me.Controls.Add(Me.msknrAnoExercicio)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.mskcdOrganogramaCarga)
        Me.Controls.Add(Me.lblUnidadeGestora)
        Me.HelpContextID = 553000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(242, 325)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImportacaoCPcetil"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importação de Arquivos do CP"
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganogramaCarga, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Starts hidden; InitializeComponent sets Visible to False.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel

    ' Tabelas CP
End Class
