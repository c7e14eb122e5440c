<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeSocialCargaInicial
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.LabelPessoa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.LabelPessoa_053})
        MyBase.ObjectIsInitializing = False
    End Sub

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeSocialCargaInicial))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgGrade = New SUControls.SUGrid()
        Me.imgConteudoInvalido = New SUControls.SUImage()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgConteudoInvalido, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Envia"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(781, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgGrade
        '
        Me.trgGrade.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SUGridColumn1)
        SuGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgGrade.Layouts.Add(SuGridLayout1)
        Me.trgGrade.Location = New System.Drawing.Point(7, 45)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.Unset
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(766, 304)
        Me.trgGrade.TabIndex = 2
        Me.trgGrade.TabStop = False
        Me.trgGrade.UserLayout = False
        '
        'imgConteudoInvalido
        '
        Me.imgConteudoInvalido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgConteudoInvalido.Image = CType(resources.GetObject("imgConteudoInvalido.Image"), System.Drawing.Image)
        Me.imgConteudoInvalido.Location = New System.Drawing.Point(534, 550)
        Me.imgConteudoInvalido.Name = "imgConteudoInvalido"
        Me.imgConteudoInvalido.Size = New System.Drawing.Size(16, 16)
        Me.imgConteudoInvalido.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgConteudoInvalido.TabIndex = 3
        Me.imgConteudoInvalido.TabStop = False
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(172, 51)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(0, 13)
        Me.LabelPessoa_053.TabIndex = 1
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmeSocialCargaInicial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(781, 359)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.imgConteudoInvalido)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.HelpContextID = 948000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(233, 201)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmeSocialCargaInicial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTempoServico2T"
        Me.Text = "Carga Inicial"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgConteudoInvalido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents imgConteudoInvalido As SUControls.SUImage
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
End Class
