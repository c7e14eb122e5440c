<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmLotacoesOrcamento
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents imlEventos As SUControls.SUImageList
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents msknrAnoExercicio As SUControls.SUMask
    Public WithEvents tvwLotacoes As SUControls.SUTreeView
    Public WithEvents mskCategoria As SUControls.SUMask
    Public WithEvents imlEventos_Control As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLotacoesOrcamento))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.imlEventos = New SUControls.SUImageList()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.msknrAnoExercicio = New SUControls.SUMask()
        Me.tvwLotacoes = New SUControls.SUTreeView()
        Me.mskCategoria = New SUControls.SUMask()
        Me.imlEventos_Control = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.imlEventos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imlEventos
        '
        Me.imlEventos.BackColor = System.Drawing.SystemColors.Window
        Me.imlEventos.ImageList = Me.imlEventos_Control
        Me.imlEventos.MaskColor = System.Drawing.Color.Magenta
        Me.imlEventos.Name = "imlEventos"
        Me.imlEventos.Name6 = "imlEventos"
        Me.imlEventos.ParentForm = Me
        '
        'imlEventos_Control
        '
        Me.imlEventos_Control.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlEventos_Control.ImageSize = New System.Drawing.Size(31, 17)
        Me.imlEventos_Control.ImageStream = CType(resources.GetObject("imlEventos_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(996, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.mskcdOrganograma.Caption = "Organograma:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdOrganograma.DescriptionLength = 40
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.HelpButton = True
        Me.mskcdOrganograma.HelpContextID = 746000
        Me.mskcdOrganograma.Location = New System.Drawing.Point(128, 66)
        Me.mskcdOrganograma.Mask = "####"
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdOrganograma.Size = New System.Drawing.Size(581, 19)
        Me.mskcdOrganograma.TabIndex = 1
        Me.mskcdOrganograma.Text = ""
        '
        'msknrAnoExercicio
        '
        Me.msknrAnoExercicio.Caption = "Mês e Ano do Exercício:"
        Me.msknrAnoExercicio.ConsiderNullAsZero = False
        Me.msknrAnoExercicio.DataType = SUControls.SUMaskDataType.suDate
        Me.msknrAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrAnoExercicio.HelpButton = True
        Me.msknrAnoExercicio.HelpContextID = 746000
        Me.msknrAnoExercicio.Location = New System.Drawing.Point(76, 41)
        Me.msknrAnoExercicio.Mask = "MM/YYYY"
        Me.msknrAnoExercicio.Name = "msknrAnoExercicio"
        Me.msknrAnoExercicio.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.msknrAnoExercicio.Size = New System.Drawing.Size(200, 19)
        Me.msknrAnoExercicio.TabIndex = 0
        Me.msknrAnoExercicio.Text = ""
        Me.msknrAnoExercicio.Version = SUControls.SUMaskButton.suOne
        '
        'tvwLotacoes
        '
        Me.tvwLotacoes.CheckBoxes = False
        Me.tvwLotacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwLotacoes.HelpContextID = 746000
        Me.tvwLotacoes.HideSelection = False
        Me.tvwLotacoes.ImageList = Me.imlEventos
        Me.tvwLotacoes.Indentation = 37.7929!
        Me.tvwLotacoes.LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.tvwManual
        Me.tvwLotacoes.LineStyle = VBLibrary.MSComctlLib.TreeLineStyleConstants.tvwRootLines
        Me.tvwLotacoes.Location = New System.Drawing.Point(18, 152)
        Me.tvwLotacoes.Name = "tvwLotacoes"
        Me.tvwLotacoes.Size = New System.Drawing.Size(961, 433)
        Me.tvwLotacoes.Style = VBLibrary.MSComctlLib.TreeStyleConstants.tvwTreelinesPlusMinusText
        Me.tvwLotacoes.TabIndex = 3
        '
        'mskCategoria
        '
        Me.mskCategoria.Caption = "Categoria Econômica da Verba Contábil:"
        Me.mskCategoria.ConsiderNullAsZero = False
        Me.mskCategoria.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskCategoria.DescriptionLength = 40
        Me.mskCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCategoria.HelpButton = True
        Me.mskCategoria.HelpContextID = 746000
        Me.mskCategoria.Location = New System.Drawing.Point(4, 94)
        Me.mskCategoria.Mask = "0"
        Me.mskCategoria.Name = "mskCategoria"
        Me.mskCategoria.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskCategoria.Size = New System.Drawing.Size(782, 19)
        Me.mskCategoria.TabIndex = 2
        Me.mskCategoria.Text = ""
        '
        'frmLotacoesOrcamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(996, 609)
        Me.HelpContextID = 746000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(171, 118)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmLotacoesOrcamento"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Lotações do Orçamento com Local Contábil"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdOrganograma)
        Me.Controls.Add(Me.msknrAnoExercicio)
        Me.Controls.Add(Me.tvwLotacoes)
        Me.Controls.Add(Me.mskCategoria)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.imlEventos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
