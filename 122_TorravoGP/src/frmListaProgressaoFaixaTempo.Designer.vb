<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListaProgressaoFaixaTempo
    Inherits Torravo.GP.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListaProgressaoFaixaTempo))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.optPeriodos = New SUControls.SUOptionButton
        Me.optFaixaTempo = New SUControls.SUOptionButton
        Me.mskDtMov = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'optPeriodos
        '
        Me.optPeriodos.BackColor = System.Drawing.SystemColors.Control
        Me.optPeriodos.Caption = "&Períodos"
        Me.optPeriodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPeriodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPeriodos.Location = New System.Drawing.Point(336, 49)
        Me.optPeriodos.Name = "optPeriodos"
        Me.optPeriodos.Size = New System.Drawing.Size(107, 18)
        Me.optPeriodos.TabIndex = 2
        Me.optPeriodos.TabStop = True
        Me.optPeriodos.Value = True
        '
        'optFaixaTempo
        '
        Me.optFaixaTempo.BackColor = System.Drawing.SystemColors.Control
        Me.optFaixaTempo.Caption = "F&unção e Cargo"
        Me.optFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFaixaTempo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFaixaTempo.Location = New System.Drawing.Point(192, 49)
        Me.optFaixaTempo.Name = "optFaixaTempo"
        Me.optFaixaTempo.Size = New System.Drawing.Size(117, 18)
        Me.optFaixaTempo.TabIndex = 1
        Me.optFaixaTempo.TabStop = False
        '
        'mskDtMov
        '
        Me.mskDtMov.Caption = "Data Referência:"
        Me.mskDtMov.ConsiderNullAsZero = False
        Me.mskDtMov.DataType = SUControls.SUMaskDataType.CampoData
        Me.mskDtMov.Enabled = False
        Me.mskDtMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMov.Location = New System.Drawing.Point(20, 48)
        Me.mskDtMov.Mask = "MM/YYYY"
        Me.mskDtMov.Name = "mskDtMov"
        Me.mskDtMov.Scrollbars = SUControls.SUMaskScrollbars.scrBarraNaoVisivel
        Me.mskDtMov.Size = New System.Drawing.Size(152, 19)
        Me.mskDtMov.TabIndex = 0
        Me.mskDtMov.Text = ""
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(472, 39)
        Me.sbbButtonBar.TabIndex = 3
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "S"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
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
        'frmListaProgressaoFaixaTempo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbBSFixedSingle
        Me.ClientSize = New System.Drawing.Size(472, 83)
        Me.HelpContextID = 502000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(197, 185)
        Me.MDIChild = True
        Me.Name = "frmListaProgressaoFaixaTempo"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuTempoServicoPSFT"
        Me.Text = "Progressão Faixa Função - Cargo"
        Me.Controls.Add(Me.optPeriodos)
        Me.Controls.Add(Me.optFaixaTempo)
        Me.Controls.Add(Me.mskDtMov)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents optPeriodos As SUControls.SUOptionButton
    Public WithEvents optFaixaTempo As SUControls.SUOptionButton
    Public WithEvents mskDtMov As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
