<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVinculaFabMat
    Inherits SUControls.SUForm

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
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVinculaFabMat))
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdFabricante = New SUControls.SUMask()
        Me.mskcdMaterial = New SUControls.SUMask()
        Me.Label10 = New SUControls.SULabel()
        Me.lblCodigoBarra = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFabricante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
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
        SUButtonBarButton4.AccessKey = "C"
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Text = "Consulta"
        SUButtonBarButton5.AccessKey = "I"
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(576, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'mskcdFabricante
        '
        Me.mskcdFabricante.Caption = "Código do Fabricante:"
        Me.mskcdFabricante.ConsiderNullAsZero = False
        Me.mskcdFabricante.DataType = SUControls.SUMaskDataType.suMaskAlphaNumeric
        Me.mskcdFabricante.DescriptionLength = 22
        Me.mskcdFabricante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFabricante.HelpButton = True
        Me.mskcdFabricante.KeyPreview = True
        Me.mskcdFabricante.Location = New System.Drawing.Point(33, 67)
        Me.mskcdFabricante.Mask = "#####"
        Me.mskcdFabricante.Name = "mskcdFabricante"
        Me.mskcdFabricante.Size = New System.Drawing.Size(428, 20)
        Me.mskcdFabricante.TabIndex = 0
        '
        'mskcdMaterial
        '
        Me.mskcdMaterial.Caption = "Material:"
        Me.mskcdMaterial.ConsiderNullAsZero = False
        Me.mskcdMaterial.DataType = SUControls.SUMaskDataType.suMaskAlphaNumeric
        Me.mskcdMaterial.DescriptionLength = 22
        Me.mskcdMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMaterial.HelpButton = True
        Me.mskcdMaterial.KeyPreview = True
        Me.mskcdMaterial.Location = New System.Drawing.Point(96, 91)
        Me.mskcdMaterial.Mask = "######"
        Me.mskcdMaterial.Name = "mskcdMaterial"
        Me.mskcdMaterial.Size = New System.Drawing.Size(367, 20)
        Me.mskcdMaterial.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(40, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(97, 15)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Código de Barra:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCodigoBarra
        '
        Me.lblCodigoBarra.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodigoBarra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoBarra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodigoBarra.Location = New System.Drawing.Point(144, 44)
        Me.lblCodigoBarra.Name = "lblCodigoBarra"
        Me.lblCodigoBarra.Size = New System.Drawing.Size(257, 13)
        Me.lblCodigoBarra.TabIndex = 2
        '
        'frmVinculaFabMat
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(576, 120)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdFabricante)
        Me.Controls.Add(Me.mskcdMaterial)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblCodigoBarra)
        Me.HelpContextID = 160000000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(208, 215)
        Me.MaxButton = False
        Me.Name = "frmVinculaFabMat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Vincula Código de Barra ao Fabricante/Material de Consumo"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFabricante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents sbbButtonBar_B01 As SUControls.SUButtonBarButton
    Public WithEvents sbbButtonBar_B02 As SUControls.SUButtonBarButton
    Public WithEvents sbbButtonBar_B03 As SUControls.SUButtonBarButton
    Public WithEvents sbbButtonBar_B04 As SUControls.SUButtonBarButton
    Public WithEvents sbbButtonBar_B05 As SUControls.SUButtonBarButton
    Public WithEvents mskcdFabricante As SUControls.SUMask
    Public WithEvents mskcdMaterial As SUControls.SUMask
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents lblCodigoBarra As SUControls.SULabel
End Class
