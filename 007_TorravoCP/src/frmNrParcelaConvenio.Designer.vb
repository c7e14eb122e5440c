<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNrParcelaConvenio
    Inherits SUControls.SUForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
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
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskCdUnidadeGestora = New SUControls.SUMask
        Me.mskNumeroConveio = New SUControls.SUMask
        Me.mskNrParcelas = New SUControls.SUMask
        Me.mskdtAssinatura = New SUControls.SUMask
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidadeGestora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroConveio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrParcelas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAssinatura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(646, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'mskCdUnidadeGestora
        '
        Me.mskCdUnidadeGestora.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdUnidadeGestora.Caption = "Unidade Gestora:"
        Me.mskCdUnidadeGestora.ConsiderNullAsZero = False
        Me.mskCdUnidadeGestora.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskCdUnidadeGestora.DescriptionLength = 40
        Me.mskCdUnidadeGestora.Enabled = False
        Me.mskCdUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidadeGestora.HelpContextID = 1
        Me.mskCdUnidadeGestora.KeyPreview = True
        Me.mskCdUnidadeGestora.Location = New System.Drawing.Point(61, 40)
        Me.mskCdUnidadeGestora.Mask = "0000"
        Me.mskCdUnidadeGestora.Name = "mskCdUnidadeGestora"
        Me.mskCdUnidadeGestora.Scrollbars = SUControls.SUMaskScrollbars.Nenhum
        Me.mskCdUnidadeGestora.Size = New System.Drawing.Size(575, 20)
        Me.mskCdUnidadeGestora.TabIndex = 0
        '
        'mskNumeroConveio
        '
        Me.mskNumeroConveio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNumeroConveio.Caption = "Número do Convênio:"
        Me.mskNumeroConveio.ConsiderNullAsZero = False
        Me.mskNumeroConveio.Enabled = False
        Me.mskNumeroConveio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroConveio.KeyPreview = True
        Me.mskNumeroConveio.Location = New System.Drawing.Point(40, 65)
        Me.mskNumeroConveio.MaxLength = 32767
        Me.mskNumeroConveio.Name = "mskNumeroConveio"
        Me.mskNumeroConveio.Scrollbars = SUControls.SUMaskScrollbars.Nenhum
        Me.mskNumeroConveio.Size = New System.Drawing.Size(147, 20)
        Me.mskNumeroConveio.TabIndex = 1
        '
        'mskNrParcelas
        '
        Me.mskNrParcelas.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrParcelas.Caption = "Número da Parcela:"
        Me.mskNrParcelas.ConsiderNullAsZero = False
        Me.mskNrParcelas.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskNrParcelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrParcelas.KeyPreview = True
        Me.mskNrParcelas.Location = New System.Drawing.Point(48, 120)
        Me.mskNrParcelas.Mask = "0000"
        Me.mskNrParcelas.Name = "mskNrParcelas"
        Me.mskNrParcelas.Scrollbars = SUControls.SUMaskScrollbars.Nenhum
        Me.mskNrParcelas.Size = New System.Drawing.Size(139, 20)
        Me.mskNrParcelas.TabIndex = 3
        '
        'mskdtAssinatura
        '
        Me.mskdtAssinatura.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskdtAssinatura.Caption = "Data da Assinatura:"
        Me.mskdtAssinatura.ConsiderNullAsZero = False
        Me.mskdtAssinatura.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtAssinatura.Enabled = False
        Me.mskdtAssinatura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAssinatura.HelpButton = True
        Me.mskdtAssinatura.KeyPreview = True
        Me.mskdtAssinatura.Location = New System.Drawing.Point(48, 92)
        Me.mskdtAssinatura.Mask = "DD/MM/YYYY"
        Me.mskdtAssinatura.Name = "mskdtAssinatura"
        Me.mskdtAssinatura.Scrollbars = SUControls.SUMaskScrollbars.Nenhum
        Me.mskdtAssinatura.Size = New System.Drawing.Size(216, 20)
        Me.mskdtAssinatura.TabIndex = 2
        Me.mskdtAssinatura.Version = SUControls.SUMaskButton.Data
        '
        'frmNrParcelaConvenio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(646, 157)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCdUnidadeGestora)
        Me.Controls.Add(Me.mskNumeroConveio)
        Me.Controls.Add(Me.mskNrParcelas)
        Me.Controls.Add(Me.mskdtAssinatura)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmNrParcelaConvenio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Número da Parcela"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidadeGestora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroConveio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrParcelas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAssinatura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdUnidadeGestora As SUControls.SUMask
    Public WithEvents mskNumeroConveio As SUControls.SUMask
    Public WithEvents mskNrParcelas As SUControls.SUMask
    Public WithEvents mskdtAssinatura As SUControls.SUMask
End Class
