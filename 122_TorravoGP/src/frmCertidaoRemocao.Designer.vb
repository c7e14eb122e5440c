<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCertidaoRemocao
    Inherits frmBase

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCertidaoRemocao))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkFev28 = New SUControls.SUCheckBox()
        Me.mskDtDe = New SUControls.SUMask()
        Me.chkOutrosEmpregos = New SUControls.SUCheckBox()
        Me.mskcdGrupofaixaTempo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtAte = New SUControls.SUMask()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupofaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkFev28
        '
        Me.chkFev28.BackColor = System.Drawing.SystemColors.Control
        Me.chkFev28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFev28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFev28.Location = New System.Drawing.Point(142, 107)
        Me.chkFev28.Name = "chkFev28"
        Me.chkFev28.Size = New System.Drawing.Size(300, 18)
        Me.chkFev28.TabIndex = 4
        Me.chkFev28.Text = "Considerar 28 dias no mês de fevereiro para ano &bissexto"
        Me.chkFev28.UseVisualStyleBackColor = False
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(119, 41)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskDtDe.Size = New System.Drawing.Size(135, 20)
        Me.mskDtDe.TabIndex = 0
        Me.mskDtDe.Version = SUControls.SUMaskButton.suVersion01
        '
        'chkOutrosEmpregos
        '
        Me.chkOutrosEmpregos.BackColor = System.Drawing.SystemColors.Control
        Me.chkOutrosEmpregos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOutrosEmpregos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOutrosEmpregos.Location = New System.Drawing.Point(142, 91)
        Me.chkOutrosEmpregos.Name = "chkOutrosEmpregos"
        Me.chkOutrosEmpregos.Size = New System.Drawing.Size(154, 18)
        Me.chkOutrosEmpregos.TabIndex = 3
        Me.chkOutrosEmpregos.Text = "&Considerar tempo anterior"
        Me.chkOutrosEmpregos.UseVisualStyleBackColor = False
        '
        'mskcdGrupofaixaTempo
        '
        Me.mskcdGrupofaixaTempo.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdGrupofaixaTempo.Caption = "Grupo de Faltas e Afastamentos:"
        Me.mskcdGrupofaixaTempo.ConsiderNullAsZero = False
        Me.mskcdGrupofaixaTempo.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskcdGrupofaixaTempo.DescriptionLength = 30
        Me.mskcdGrupofaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupofaixaTempo.HelpButton = True
        Me.mskcdGrupofaixaTempo.KeyPreview = True
        Me.mskcdGrupofaixaTempo.Location = New System.Drawing.Point(7, 63)
        Me.mskcdGrupofaixaTempo.Mask = "###0"
        Me.mskcdGrupofaixaTempo.Name = "mskcdGrupofaixaTempo"
        Me.mskcdGrupofaixaTempo.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdGrupofaixaTempo.Size = New System.Drawing.Size(558, 20)
        Me.mskcdGrupofaixaTempo.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(574, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Data Até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.HelpButton = True
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(268, 41)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskDtAte.Size = New System.Drawing.Size(146, 20)
        Me.mskDtAte.TabIndex = 1
        Me.mskDtAte.Version = SUControls.SUMaskButton.suVersion01
        '
        'frmCertidaoRemocao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(574, 131)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkFev28)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.chkOutrosEmpregos)
        Me.Controls.Add(Me.mskcdGrupofaixaTempo)
        Me.Controls.Add(Me.mskDtAte)
        Me.HelpContextID = 529000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(247, 159)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCertidaoRemocao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Certidão de Remoção"
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupofaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents chkFev28 As SUControls.SUCheckBox
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents chkOutrosEmpregos As SUControls.SUCheckBox
    Public WithEvents mskcdGrupofaixaTempo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtAte As SUControls.SUMask

End Class
