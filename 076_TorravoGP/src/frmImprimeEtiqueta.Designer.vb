<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImprimeEtiqueta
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
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImprimeEtiqueta))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkChapeira = New SUControls.SUCheckBox
        Me.chkCartaoPonto = New SUControls.SUCheckBox
        Me.chkSaltaPagina = New SUControls.SUCheckBox
        Me.mskCdRelatorio = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskDataCompetencia = New SUControls.SUMask
        Me.Label3 = New SUControls.SULabel
        CType(Me.mskCdRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkChapeira
        '
        Me.chkChapeira.BackColor = System.Drawing.SystemColors.Control
        Me.chkChapeira.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkChapeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkChapeira.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkChapeira.Location = New System.Drawing.Point(56, 112)
        Me.chkChapeira.Name = "chkChapeira"
        Me.chkChapeira.Size = New System.Drawing.Size(184, 23)
        Me.chkChapeira.TabIndex = 3
        Me.chkChapeira.Text = "Classifica por &Número do cartão:"
        Me.chkChapeira.UseVisualStyleBackColor = False
        '
        'chkCartaoPonto
        '
        Me.chkCartaoPonto.BackColor = System.Drawing.SystemColors.Control
        Me.chkCartaoPonto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCartaoPonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCartaoPonto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCartaoPonto.Location = New System.Drawing.Point(94, 89)
        Me.chkCartaoPonto.Name = "chkCartaoPonto"
        Me.chkCartaoPonto.Size = New System.Drawing.Size(146, 23)
        Me.chkCartaoPonto.TabIndex = 2
        Me.chkCartaoPonto.Text = "&Considera Cartão Ponto: "
        Me.chkCartaoPonto.UseVisualStyleBackColor = False
        '
        'chkSaltaPagina
        '
        Me.chkSaltaPagina.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaltaPagina.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSaltaPagina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaltaPagina.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaltaPagina.Location = New System.Drawing.Point(146, 67)
        Me.chkSaltaPagina.Name = "chkSaltaPagina"
        Me.chkSaltaPagina.Size = New System.Drawing.Size(94, 19)
        Me.chkSaltaPagina.TabIndex = 1
        Me.chkSaltaPagina.Text = "Salta &Página: "
        Me.chkSaltaPagina.UseVisualStyleBackColor = False
        '
        'mskCdRelatorio
        '
        Me.mskCdRelatorio.Alignment = SUControls.SUMaskAlignment.vbMaskRight
        Me.mskCdRelatorio.Caption = "Código da Etiqueta/Cartão Ponto:"
        Me.mskCdRelatorio.ConsiderNullAsZero = False
        Me.mskCdRelatorio.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskCdRelatorio.DescriptionLength = 25
        Me.mskCdRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdRelatorio.HelpButton = True
        Me.mskCdRelatorio.KeyPreview = True
        Me.mskCdRelatorio.Location = New System.Drawing.Point(48, 43)
        Me.mskCdRelatorio.Mask = "##"
        Me.mskCdRelatorio.Name = "mskCdRelatorio"
        Me.mskCdRelatorio.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskCdRelatorio.Size = New System.Drawing.Size(493, 20)
        Me.mskCdRelatorio.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(555, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'mskDataCompetencia
        '
        Me.mskDataCompetencia.Caption = "Data de Competência:"
        Me.mskDataCompetencia.ConsiderNullAsZero = False
        Me.mskDataCompetencia.DataType = SUControls.SUMaskDataType.SUMonthYear
        Me.mskDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia.KeyPreview = True
        Me.mskDataCompetencia.Location = New System.Drawing.Point(101, 140)
        Me.mskDataCompetencia.Mask = "MM/YYYY"
        Me.mskDataCompetencia.Name = "mskDataCompetencia"
        Me.mskDataCompetencia.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskDataCompetencia.Size = New System.Drawing.Size(174, 20)
        Me.mskDataCompetencia.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Código do Relatório:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmImprimeEtiqueta
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(555, 167)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkChapeira)
        Me.Controls.Add(Me.chkCartaoPonto)
        Me.Controls.Add(Me.chkSaltaPagina)
        Me.Controls.Add(Me.mskCdRelatorio)
        Me.Controls.Add(Me.mskDataCompetencia)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 99500
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(66, 164)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImprimeEtiqueta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Etiqueta e Cartão Ponto "
        CType(Me.mskCdRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents chkChapeira As SUControls.SUCheckBox
    Public WithEvents chkCartaoPonto As SUControls.SUCheckBox
    Public WithEvents chkSaltaPagina As SUControls.SUCheckBox
    Public WithEvents mskCdRelatorio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDataCompetencia As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
End Class
