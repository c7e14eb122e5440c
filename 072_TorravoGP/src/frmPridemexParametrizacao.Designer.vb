<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPridemexParametrizacao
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
Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
Me.sbbButtonBar = New SUControls.SUButtonBar()
Me.mskcdAgente = New SUControls.SUMask()
Me.mskdtCompetencia = New SUControls.SUMask()
Me.lblDsNivel = New SUControls.SULabel()
Me.Label1_000 = New SUControls.SULabel()
Me.lbldsTopico_000 = New SUControls.SULabel()
CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskcdAgente, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'sbbButtonBar
'
Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
Me.sbbButtonBar.Size = New System.Drawing.Size(577, 39)
Me.sbbButtonBar.TabIndex = 1
'
'mskcdAgente
'
Me.mskcdAgente.ConsiderNullAsZero = False
Me.mskcdAgente.DataType = SUControls.SUMaskDataType.Int
Me.mskcdAgente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskcdAgente.HelpButton = True
Me.mskcdAgente.HelpContextID = 310010
Me.mskcdAgente.KeyPreview = True
Me.mskcdAgente.Location = New System.Drawing.Point(88, 57)
Me.mskcdAgente.Mask = "##"
Me.mskcdAgente.Name = "mskcdAgente"
Me.mskcdAgente.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
Me.mskcdAgente.Size = New System.Drawing.Size(45, 20)
Me.mskcdAgente.TabIndex = 0
'
'mskdtCompetencia
'
Me.mskdtCompetencia.ConsiderNullAsZero = False
Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Date
Me.mskdtCompetencia.Enabled = False
Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskdtCompetencia.HelpContextID = 327090
Me.mskdtCompetencia.KeyPreview = True
Me.mskdtCompetencia.Location = New System.Drawing.Point(111, 0)
Me.mskdtCompetencia.Mask = "MM/YYYY"
Me.mskdtCompetencia.Name = "mskdtCompetencia"
Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
Me.mskdtCompetencia.TabIndex = 3
'
'lblDsNivel
'
Me.lblDsNivel.BackColor = System.Drawing.Color.White
Me.lblDsNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblDsNivel.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblDsNivel.Location = New System.Drawing.Point(152, 56)
Me.lblDsNivel.Name = "lblDsNivel"
Me.lblDsNivel.Size = New System.Drawing.Size(336, 17)
Me.lblDsNivel.TabIndex = 5
'
'Label1_000
'
Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1_000.Location = New System.Drawing.Point(0, 4)
Me.Label1_000.Name = "Label1_000"
Me.Label1_000.Size = New System.Drawing.Size(106, 17)
Me.Label1_000.TabIndex = 4
Me.Label1_000.Text = "Data Referência De:"
Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lbldsTopico_000
'
Me.lbldsTopico_000.AutoSize = True
Me.lbldsTopico_000.BackColor = System.Drawing.SystemColors.Control
Me.lbldsTopico_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
Me.lbldsTopico_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lbldsTopico_000.ForeColor = System.Drawing.SystemColors.ControlText
Me.lbldsTopico_000.Location = New System.Drawing.Point(6, 61)
Me.lbldsTopico_000.Name = "lbldsTopico_000"
Me.lbldsTopico_000.Size = New System.Drawing.Size(83, 13)
Me.lbldsTopico_000.TabIndex = 2
Me.lbldsTopico_000.Text = "Código do Ente:"
Me.lbldsTopico_000.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'frmPridemexParametrizacao
'
Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
Me.CancelButton = Me.sbbButtonBar
Me.ClientSize = New System.Drawing.Size(577, 121)
Me.Controls.Add(Me.sbbButtonBar)
Me.Controls.Add(Me.mskcdAgente)
Me.Controls.Add(Me.mskdtCompetencia)
Me.Controls.Add(Me.lblDsNivel)
Me.Controls.Add(Me.Label1_000)
Me.Controls.Add(Me.lbldsTopico_000)
Me.HelpContextID = 310000
Me.KeyPreview = True
Me.Location = New System.Drawing.Point(96, 118)
Me.MaxButton = False
Me.MDIChild = True
Me.Name = "frmPridemexParametrizacao"
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Text = "Parametrização Ente"
CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskcdAgente, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdAgente As SUControls.SUMask
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents lblDsNivel As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents lbldsTopico_000 As SUControls.SULabel
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lbldsTopico As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
End Class
