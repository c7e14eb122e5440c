<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMotivoDispensaES
#Region "Code Gerado pelo IDE"

    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskcdUG = New SUControls.SUMask
        Me.mskMotivoDispensa = New SUControls.SUMask
        Me.txtnrEmpenho = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label8 = New SUControls.SULabel
        Me.lbldsUnidadeGestora = New SUControls.SULabel
        Me.lbldsLicitacao = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.lbldispensa = New SUControls.SULabel
        Me.lbldsDispensa = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMotivoDispensa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.suTypeNumberNaturals
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(104, 43)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suScrollbaVertical
        Me.mskcdUG.Size = New System.Drawing.Size(56, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'mskMotivoDispensa
        '
        Me.mskMotivoDispensa.ConsiderNullAsZero = False
        Me.mskMotivoDispensa.DataType = SUControls.SUMaskDataType.suTypeNumberNaturals
        Me.mskMotivoDispensa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMotivoDispensa.HelpButton = True
        Me.mskMotivoDispensa.KeyPreview = True
        Me.mskMotivoDispensa.Location = New System.Drawing.Point(104, 119)
        Me.mskMotivoDispensa.Mask = "##"
        Me.mskMotivoDispensa.Name = "mskMotivoDispensa"
        Me.mskMotivoDispensa.Scrollbars = SUControls.SUMaskScrollbars.suScrollbaVertical
        Me.mskMotivoDispensa.Size = New System.Drawing.Size(44, 20)
        Me.mskMotivoDispensa.TabIndex = 4
        '
        'txtnrEmpenho
        '
        Me.txtnrEmpenho.ConsiderNullAsZero = False
        Me.txtnrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrEmpenho.HelpButton = True
        Me.txtnrEmpenho.KeyPreview = True
        Me.txtnrEmpenho.Location = New System.Drawing.Point(104, 67)
        Me.txtnrEmpenho.MaxLength = 6
        Me.txtnrEmpenho.Name = "txtnrEmpenho"
        Me.txtnrEmpenho.Size = New System.Drawing.Size(72, 20)
        Me.txtnrEmpenho.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(536, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(13, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Unidade Gestora:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(164, 43)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(365, 13)
        Me.lbldsUnidadeGestora.TabIndex = 5
        '
        'lbldsLicitacao
        '
        Me.lbldsLicitacao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsLicitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsLicitacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsLicitacao.Location = New System.Drawing.Point(104, 95)
        Me.lbldsLicitacao.Name = "lbldsLicitacao"
        Me.lbldsLicitacao.Size = New System.Drawing.Size(217, 13)
        Me.lbldsLicitacao.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(7, 95)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Tipo de Licitação:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldispensa
        '
        Me.lbldispensa.BackColor = System.Drawing.SystemColors.Control
        Me.lbldispensa.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldispensa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldispensa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldispensa.Location = New System.Drawing.Point(-2, 119)
        Me.lbldispensa.Name = "lbldispensa"
        Me.lbldispensa.Size = New System.Drawing.Size(105, 13)
        Me.lbldispensa.TabIndex = 8
        Me.lbldispensa.Text = "Código da Dispensa:"
        Me.lbldispensa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsDispensa
        '
        Me.lbldsDispensa.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsDispensa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDispensa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDispensa.Location = New System.Drawing.Point(148, 119)
        Me.lbldsDispensa.Name = "lbldsDispensa"
        Me.lbldsDispensa.Size = New System.Drawing.Size(381, 13)
        Me.lbldsDispensa.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(46, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Empenho:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMotivoDispensaES
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(536, 145)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.mskMotivoDispensa)
        Me.Controls.Add(Me.txtnrEmpenho)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Controls.Add(Me.lbldsLicitacao)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbldispensa)
        Me.Controls.Add(Me.lbldsDispensa)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(33, 109)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMotivoDispensaES"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Motivo de Dispensa da Licitação"
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMotivoDispensa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents mskMotivoDispensa As SUControls.SUMask
    Public WithEvents txtnrEmpenho As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents lbldsLicitacao As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lbldispensa As SUControls.SULabel
    Public WithEvents lbldsDispensa As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel

#End Region
End Class
