<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRefazTotaisFichaFinanceira
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRefazTotaisFichaFinanceira))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.mskDtDe = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskcdVerba = New SUControls.SUMask
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        Me.pnlAviso.BevelOuter = VBLibrary.Threed.Constants_Bevel.ssInsetBevel
        Me.pnlAviso.Caption = "Aguarde... Atualizando"
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(50, 97)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(500, 21)
        Me.pnlAviso.TabIndex = 2
        Me.pnlAviso.Visible = False
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Competência do Ajuste:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.smDtMesAno
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.Location = New System.Drawing.Point(48, 43)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.MaxLength = 7
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = CType((SUControls.SUMaskScrollbars.smDataBox Or SUControls.SUMaskScrollbars.smOutsideLimits), SUControls.SUMaskScrollbars)
        Me.mskDtDe.Size = New System.Drawing.Size(199, 19)
        Me.mskDtDe.TabIndex = 0
        Me.mskDtDe.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(591, 39)
        Me.sbbButtonBar.TabIndex = 3
        SUButtonBarButton1.AccessKey = ""
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Executa"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = ""
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = ""
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = False
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Cancela"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Alignment = SUControls.SUMaskAlignment.smEsquerda
        Me.mskcdVerba.Caption = "Última Verba Importada:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.smInt
        Me.mskcdVerba.DescriptionLength = 30
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.Location = New System.Drawing.Point(44, 68)
        Me.mskcdVerba.Mask = "####"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = CType((SUControls.SUMaskScrollbars.smDataBox Or SUControls.SUMaskScrollbars.smOutsideLimits), SUControls.SUMaskScrollbars)
        Me.mskcdVerba.Size = New System.Drawing.Size(523, 19)
        Me.mskcdVerba.TabIndex = 1
        Me.mskcdVerba.Text = ""
        '
        'frmRefazTotaisFichaFinanceira
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(591, 123)
        Me.HelpContextID = 801000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(78, 78)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRefazTotaisFichaFinanceira"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Refaz Totalização das Fichas Financeiras"
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdVerba)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdVerba As SUControls.SUMask
End Class
