<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacao14Salario
    Inherits frmBase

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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Tab14s = New SUControls.SUTab()
        Me.Tab14s_TabPage0 = New System.Windows.Forms.TabPage()
        Me.chkPagaProporcional = New SUControls.SUCheckBox()
        Me.chkinProgramacaoAutomatica = New SUControls.SUCheckBox()
        Me.chkInMes30Dias = New SUControls.SUCheckBox()
        Me.chkinMesFev30Dias = New SUControls.SUCheckBox()
        Me.chkinPagaMedia = New SUControls.SUCheckBox()
        Me.chkLimita = New SUControls.SUCheckBox()
        Me.mskCdTipoMedia = New SUControls.SUMask()
        Me.mskNrDiasMesAquisicao = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Tab14s_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgGrid = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.Tab14s, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab14s.SuspendLayout()
        Me.Tab14s_TabPage0.SuspendLayout()
        CType(Me.mskCdTipoMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDiasMesAquisicao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab14s_TabPage1.SuspendLayout()
        CType(Me.trgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Tab14s
        '
        Me.Tab14s.Controls.Add(Me.Tab14s_TabPage0)
        Me.Tab14s.Controls.Add(Me.Tab14s_TabPage1)
        Me.Tab14s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab14s.ItemSize = New System.Drawing.Size(62, 20)
        Me.Tab14s.Location = New System.Drawing.Point(18, 54)
        Me.Tab14s.Multiline = True
        Me.Tab14s.Name = "Tab14s"
        Me.Tab14s.SelectedIndex = 0
        Me.Tab14s.ShowToolTips = True
        Me.Tab14s.Size = New System.Drawing.Size(507, 329)
        Me.Tab14s.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.Tab14s.Tab = CShort(0)
        Me.Tab14s.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.Tab14s.TabIndex = 9
        Me.Tab14s.TabMaxWidth = 0!
        Me.Tab14s.TabStop = False
        '
        'Tab14s_TabPage0
        '
        Me.Tab14s_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.Tab14s_TabPage0.Controls.Add(Me.chkPagaProporcional)
        Me.Tab14s_TabPage0.Controls.Add(Me.chkinProgramacaoAutomatica)
        Me.Tab14s_TabPage0.Controls.Add(Me.chkInMes30Dias)
        Me.Tab14s_TabPage0.Controls.Add(Me.chkinMesFev30Dias)
        Me.Tab14s_TabPage0.Controls.Add(Me.chkinPagaMedia)
        Me.Tab14s_TabPage0.Controls.Add(Me.chkLimita)
        Me.Tab14s_TabPage0.Controls.Add(Me.mskCdTipoMedia)
        Me.Tab14s_TabPage0.Controls.Add(Me.mskNrDiasMesAquisicao)
        Me.Tab14s_TabPage0.Controls.Add(Me.Label1)
        Me.Tab14s_TabPage0.Controls.Add(Me.Label2)
        Me.Tab14s_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab14s_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.Tab14s_TabPage0.Name = "Tab14s_TabPage0"
        Me.Tab14s_TabPage0.Size = New System.Drawing.Size(499, 301)
        Me.Tab14s_TabPage0.TabIndex = 0
        Me.Tab14s_TabPage0.Text = "Geral"
        '
        'chkPagaProporcional
        '
        Me.chkPagaProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagaProporcional.Checked = True
        Me.chkPagaProporcional.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPagaProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagaProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagaProporcional.Location = New System.Drawing.Point(28, 168)
        Me.chkPagaProporcional.Name = "chkPagaProporcional"
        Me.chkPagaProporcional.Size = New System.Drawing.Size(257, 18)
        Me.chkPagaProporcional.TabIndex = 7
        Me.chkPagaProporcional.Text = "Pagament&o Proporcional"
        Me.chkPagaProporcional.UseVisualStyleBackColor = False
        '
        'chkinProgramacaoAutomatica
        '
        Me.chkinProgramacaoAutomatica.BackColor = System.Drawing.SystemColors.Control
        Me.chkinProgramacaoAutomatica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinProgramacaoAutomatica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinProgramacaoAutomatica.Location = New System.Drawing.Point(28, 144)
        Me.chkinProgramacaoAutomatica.Name = "chkinProgramacaoAutomatica"
        Me.chkinProgramacaoAutomatica.Size = New System.Drawing.Size(257, 18)
        Me.chkinProgramacaoAutomatica.TabIndex = 6
        Me.chkinProgramacaoAutomatica.Text = "P&rogramação automática no mês de aniversário"
        Me.chkinProgramacaoAutomatica.UseVisualStyleBackColor = False
        '
        'chkInMes30Dias
        '
        Me.chkInMes30Dias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInMes30Dias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInMes30Dias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInMes30Dias.Location = New System.Drawing.Point(28, 75)
        Me.chkInMes30Dias.Name = "chkInMes30Dias"
        Me.chkInMes30Dias.Size = New System.Drawing.Size(233, 21)
        Me.chkInMes30Dias.TabIndex = 2
        Me.chkInMes30Dias.Text = "&Considerar 30 dias para mês com 31"
        Me.chkInMes30Dias.UseVisualStyleBackColor = False
        '
        'chkinMesFev30Dias
        '
        Me.chkinMesFev30Dias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMesFev30Dias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMesFev30Dias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMesFev30Dias.Location = New System.Drawing.Point(28, 98)
        Me.chkinMesFev30Dias.Name = "chkinMesFev30Dias"
        Me.chkinMesFev30Dias.Size = New System.Drawing.Size(233, 21)
        Me.chkinMesFev30Dias.TabIndex = 3
        Me.chkinMesFev30Dias.Text = "Considerar 30 dias para mês de &Fevereiro"
        Me.chkinMesFev30Dias.UseVisualStyleBackColor = False
        '
        'chkinPagaMedia
        '
        Me.chkinPagaMedia.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagaMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagaMedia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagaMedia.Location = New System.Drawing.Point(28, 122)
        Me.chkinPagaMedia.Name = "chkinPagaMedia"
        Me.chkinPagaMedia.Size = New System.Drawing.Size(96, 18)
        Me.chkinPagaMedia.TabIndex = 4
        Me.chkinPagaMedia.Text = "&Pagar Média"
        Me.chkinPagaMedia.UseVisualStyleBackColor = False
        '
        'chkLimita
        '
        Me.chkLimita.BackColor = System.Drawing.SystemColors.Control
        Me.chkLimita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLimita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLimita.Location = New System.Drawing.Point(319, 58)
        Me.chkLimita.Name = "chkLimita"
        Me.chkLimita.Size = New System.Drawing.Size(172, 21)
        Me.chkLimita.TabIndex = 1
        Me.chkLimita.TabStop = False
        Me.chkLimita.Text = "L&imitar os meses ao período"
        Me.chkLimita.UseVisualStyleBackColor = False
        Me.chkLimita.Visible = False
        '
        'mskCdTipoMedia
        '
        Me.mskCdTipoMedia.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskCdTipoMedia.Caption = "Tipo de Média:"
        Me.mskCdTipoMedia.ConsiderNullAsZero = False
        Me.mskCdTipoMedia.DataType = SUControls.SUMaskDataType.Striped
        Me.mskCdTipoMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoMedia.HelpButton = True
        Me.mskCdTipoMedia.KeyPreview = True
        Me.mskCdTipoMedia.Location = New System.Drawing.Point(130, 121)
        Me.mskCdTipoMedia.Mask = "#0"
        Me.mskCdTipoMedia.Name = "mskCdTipoMedia"
        Me.mskCdTipoMedia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdTipoMedia.Size = New System.Drawing.Size(121, 20)
        Me.mskCdTipoMedia.TabIndex = 5
        '
        'mskNrDiasMesAquisicao
        '
        Me.mskNrDiasMesAquisicao.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskNrDiasMesAquisicao.ConsiderNullAsZero = False
        Me.mskNrDiasMesAquisicao.DataType = SUControls.SUMaskDataType.Striped
        Me.mskNrDiasMesAquisicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiasMesAquisicao.KeyPreview = True
        Me.mskNrDiasMesAquisicao.Location = New System.Drawing.Point(319, 34)
        Me.mskNrDiasMesAquisicao.Mask = "#0"
        Me.mskNrDiasMesAquisicao.Name = "mskNrDiasMesAquisicao"
        Me.mskNrDiasMesAquisicao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrDiasMesAquisicao.Size = New System.Drawing.Size(22, 20)
        Me.mskNrDiasMesAquisicao.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(26, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(255, 21)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Contagem dos dias trabalhados no mês da admissão     :"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(26, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(303, 17)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Número de  Dias a  Trabalhar no Mês p/ Aquisição de Avos:"
        '
        'Tab14s_TabPage1
        '
        Me.Tab14s_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.Tab14s_TabPage1.Controls.Add(Me.trgGrid)
        Me.Tab14s_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab14s_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.Tab14s_TabPage1.Name = "Tab14s_TabPage1"
        Me.Tab14s_TabPage1.Size = New System.Drawing.Size(499, 301)
        Me.Tab14s_TabPage1.TabIndex = 1
        Me.Tab14s_TabPage1.Text = "Grupos de Afastamentos e Faltas"
        '
        'trgGrid
        '
        Me.trgGrid.AutoRedraw = True
        Me.trgGrid.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrid.KeyPreview = True
        SUGridColumn3.Editable = True
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = CType(0, Short)
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgGrid.Layouts.Add(SUGridLayout1)
        Me.trgGrid.Location = New System.Drawing.Point(10, 14)
        Me.trgGrid.Name = "trgGrid"
        Me.trgGrid.Size = New System.Drawing.Size(479, 268)
        Me.trgGrid.TabIndex = 12
        Me.trgGrid.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(549, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'frmInstalacao14Salario
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(549, 402)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Tab14s)
        Me.HelpContextID = 99801
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(242, 176)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalacao14Salario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "14º Salário"
        CType(Me.Tab14s, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab14s.ResumeLayout(False)
        Me.Tab14s_TabPage0.ResumeLayout(False)
        CType(Me.mskCdTipoMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDiasMesAquisicao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab14s_TabPage1.ResumeLayout(False)
        CType(Me.trgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Tab14s As SUControls.SUTab
    Public WithEvents Tab14s_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents chkPagaProporcional As SUControls.SUCheckBox
    Public WithEvents chkinProgramacaoAutomatica As SUControls.SUCheckBox
    Public WithEvents chkInMes30Dias As SUControls.SUCheckBox
    Public WithEvents chkinMesFev30Dias As SUControls.SUCheckBox
    Public WithEvents chkinPagaMedia As SUControls.SUCheckBox
    Public WithEvents chkLimita As SUControls.SUCheckBox
    Public WithEvents mskCdTipoMedia As SUControls.SUMask
    Public WithEvents mskNrDiasMesAquisicao As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Tab14s_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgGrid As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
