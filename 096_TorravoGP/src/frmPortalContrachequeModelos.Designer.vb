Imports GP.Comum

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPortalContrachequeModelos
    Inherits frmBase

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
    'Pode ser modificado usando Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPortalContrachequeModelos))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskCdModDocContracheque = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsModContracheque = New SUControls.SUMask()
        Me.txtDsArqModContracheque = New SUControls.SUMask()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        CType(Me.mskCdModDocContracheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsModContracheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsArqModContracheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskCdModDocContracheque
        '
        Me.mskCdModDocContracheque.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskCdModDocContracheque.Caption = "Código:"
        Me.mskCdModDocContracheque.ConsiderNullAsZero = False
        Me.mskCdModDocContracheque.DataType = SUControls.SUMaskDataType.suWholeNumber
        Me.mskCdModDocContracheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdModDocContracheque.HelpButton = True
        Me.mskCdModDocContracheque.KeyPreview = True
        Me.mskCdModDocContracheque.Location = New System.Drawing.Point(32, 44)
        Me.mskCdModDocContracheque.Mask = "0000"
        Me.mskCdModDocContracheque.Name = "mskCdModDocContracheque"
        Me.mskCdModDocContracheque.Scrollbars = SUControls.SUMaskScrollbars.suNeither
        Me.mskCdModDocContracheque.Size = New System.Drawing.Size(101, 20)
        Me.mskCdModDocContracheque.TabIndex = 0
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
        SuButtonBarButton3.AccessKey = "D"
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Edita"
        SuButtonBarButton4.AccessKey = "P"
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Duplica"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        SuButtonBarButton6.AccessKey = "F"
        SuButtonBarButton6.Enabled = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Exportar"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(489, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'txtDsModContracheque
        '
        Me.txtDsModContracheque.Caption = "Descrição:"
        Me.txtDsModContracheque.ConsiderNullAsZero = False
        Me.txtDsModContracheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsModContracheque.KeyPreview = True
        Me.txtDsModContracheque.Location = New System.Drawing.Point(16, 68)
        Me.txtDsModContracheque.MaxLength = 200
        Me.txtDsModContracheque.Name = "txtDsModContracheque"
        Me.txtDsModContracheque.Size = New System.Drawing.Size(441, 20)
        Me.txtDsModContracheque.TabIndex = 6
        '
        'txtDsArqModContracheque
        '
        Me.txtDsArqModContracheque.BackColor = System.Drawing.SystemColors.Control
        Me.txtDsArqModContracheque.Caption = "Arquivo:"
        Me.txtDsArqModContracheque.ConsiderNullAsZero = False
        Me.txtDsArqModContracheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsArqModContracheque.HelpButton = True
        Me.txtDsArqModContracheque.KeyPreview = True
        Me.txtDsArqModContracheque.Location = New System.Drawing.Point(28, 92)
        Me.txtDsArqModContracheque.Locked6 = True
        Me.txtDsArqModContracheque.MaxLength = 200
        Me.txtDsArqModContracheque.Name = "txtDsArqModContracheque"
        Me.txtDsArqModContracheque.Size = New System.Drawing.Size(449, 20)
        Me.txtDsArqModContracheque.TabIndex = 7
        Me.txtDsArqModContracheque.Version = SUControls.SUMaskButton.suEllipsis
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = "*.MRT"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'frmPortalContrachequeModelos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(489, 119)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCdModDocContracheque)
        Me.Controls.Add(Me.txtDsModContracheque)
        Me.Controls.Add(Me.txtDsArqModContracheque)
        Me.HelpContextID = 208
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(333, 133)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPortalContrachequeModelos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Modelos do Contracheque"
        CType(Me.mskCdModDocContracheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsModContracheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsArqModContracheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskCdModDocContracheque As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsModContracheque As SUControls.SUMask
    Public WithEvents txtDsArqModContracheque As SUControls.SUMask
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
End Class
