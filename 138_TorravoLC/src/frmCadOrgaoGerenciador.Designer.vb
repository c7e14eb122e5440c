<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCadOrgaoGerenciador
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCadOrgaoGerenciador))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskNrCNPJ = New SUControls.SUMask()
        Me.mskNmOrgao = New SUControls.SUMask()
        Me.mskCdOrgaoTCE = New SUControls.SUMask()
        Me.mskCdIBGE = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskNrCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNmOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdOrgaoTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdIBGE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskNrCNPJ
        '
        Me.mskNrCNPJ.Alignment = SUControls.SUMaskAlignment.vbCenter
        Me.mskNrCNPJ.Caption = "CNPJ:"
        Me.mskNrCNPJ.ConsiderNullAsZero = False
        Me.mskNrCNPJ.DataType = SUControls.SUMaskDataType.Custom
        Me.mskNrCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCNPJ.HelpButton = True
        Me.mskNrCNPJ.Location = New System.Drawing.Point(104, 48)
        Me.mskNrCNPJ.Mask = "##.###.### ####-##"
        Me.mskNrCNPJ.Name = "mskNrCNPJ"
        Me.mskNrCNPJ.Scrollbars = SUControls.SUMaskScrollbars.vbBoth
        Me.mskNrCNPJ.Size = New System.Drawing.Size(188, 19)
        Me.mskNrCNPJ.TabIndex = 0
        Me.mskNrCNPJ.Text = ""
        '
        'mskNmOrgao
        '
        Me.mskNmOrgao.Caption = "Nome do Orgão:"
        Me.mskNmOrgao.ConsiderNullAsZero = False
        Me.mskNmOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNmOrgao.Location = New System.Drawing.Point(56, 80)
        Me.mskNmOrgao.MaxLength = 60
        Me.mskNmOrgao.Name = "mskNmOrgao"
        Me.mskNmOrgao.Scrollbars = SUControls.SUMaskScrollbars.vbBoth
        Me.mskNmOrgao.Size = New System.Drawing.Size(454, 19)
        Me.mskNmOrgao.TabIndex = 1
        Me.mskNmOrgao.Text = ""
        '
        'mskCdOrgaoTCE
        '
        Me.mskCdOrgaoTCE.Caption = "Código do Órgão TCE:"
        Me.mskCdOrgaoTCE.ConsiderNullAsZero = False
        Me.mskCdOrgaoTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgaoTCE.Location = New System.Drawing.Point(28, 112)
        Me.mskCdOrgaoTCE.MaxLength = 20
        Me.mskCdOrgaoTCE.Name = "mskCdOrgaoTCE"
        Me.mskCdOrgaoTCE.Scrollbars = SUControls.SUMaskScrollbars.vbBoth
        Me.mskCdOrgaoTCE.Size = New System.Drawing.Size(276, 19)
        Me.mskCdOrgaoTCE.TabIndex = 2
        Me.mskCdOrgaoTCE.Text = ""
        '
        'mskCdIBGE
        '
        Me.mskCdIBGE.Alignment = SUControls.SUMaskAlignment.vbCenter
        Me.mskCdIBGE.Caption = "Código IBGE do Município:"
        Me.mskCdIBGE.DataType = SUControls.SUMaskDataType.Custom
        Me.mskCdIBGE.DescriptionLength = 23
        Me.mskCdIBGE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdIBGE.HelpButton = True
        Me.mskCdIBGE.Location = New System.Drawing.Point(5, 144)
        Me.mskCdIBGE.Mask = "#######"
        Me.mskCdIBGE.Name = "mskCdIBGE"
        Me.mskCdIBGE.Scrollbars = SUControls.SUMaskScrollbars.vbBoth
        Me.mskCdIBGE.Size = New System.Drawing.Size(485, 19)
        Me.mskCdIBGE.TabIndex = 3
        Me.mskCdIBGE.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(539, 39)
        Me.sbbButtonBar.TabIndex = 4
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmCadOrgaoGerenciador
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(539, 187)
        Me.HelpContextID = 990270000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(230, 337)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmCadOrgaoGerenciador"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Órgão Gerenciador de Processo de Carona"
        Me.Controls.Add(Me.mskNrCNPJ)
        Me.Controls.Add(Me.mskNmOrgao)
        Me.Controls.Add(Me.mskCdOrgaoTCE)
        Me.Controls.Add(Me.mskCdIBGE)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskNrCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNmOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdOrgaoTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdIBGE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskNrCNPJ As SUControls.SUMask
    Public WithEvents mskNmOrgao As SUControls.SUMask
    Public WithEvents mskCdOrgaoTCE As SUControls.SUMask
    Public WithEvents mskCdIBGE As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
