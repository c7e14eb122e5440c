<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFonteReferenciaTCE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFonteReferenciaTCE))
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskIdFonteReferencia = New SUControls.SUMask()
        Me.mskDescricaoReferencia = New SUControls.SUMask()
        Me.mskCodigoTCE = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIdFonteReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDescricaoReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(669, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'mskIdFonteReferencia
        '
        Me.mskIdFonteReferencia.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskIdFonteReferencia.Caption = "Código:"
        Me.mskIdFonteReferencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskIdFonteReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIdFonteReferencia.HelpButton = True
        Me.mskIdFonteReferencia.KeyPreview = True
        Me.mskIdFonteReferencia.Location = New System.Drawing.Point(41, 47)
        Me.mskIdFonteReferencia.Mask = "######"
        Me.mskIdFonteReferencia.Name = "mskIdFonteReferencia"
        Me.mskIdFonteReferencia.Size = New System.Drawing.Size(115, 25)
        Me.mskIdFonteReferencia.TabIndex = 0
        '
        'mskDescricaoReferencia
        '
        Me.mskDescricaoReferencia.Caption = "Descrição:"
        Me.mskDescricaoReferencia.ConsiderNullAsZero = False
        Me.mskDescricaoReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDescricaoReferencia.KeyPreview = True
        Me.mskDescricaoReferencia.Location = New System.Drawing.Point(25, 71)
        Me.mskDescricaoReferencia.MaxLength = 50
        Me.mskDescricaoReferencia.Name = "mskDescricaoReferencia"
        Me.mskDescricaoReferencia.Size = New System.Drawing.Size(623, 25)
        Me.mskDescricaoReferencia.TabIndex = 1
        '
        'mskCodigoTCE
        '
        Me.mskCodigoTCE.BackColor = System.Drawing.SystemColors.Control
        Me.mskCodigoTCE.Caption = "Código TCE:"
        Me.mskCodigoTCE.ConsiderNullAsZero = False
        Me.mskCodigoTCE.Enabled = False
        Me.mskCodigoTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoTCE.KeyPreview = True
        Me.mskCodigoTCE.Location = New System.Drawing.Point(17, 95)
        Me.mskCodigoTCE.MaxLength = 32767
        Me.mskCodigoTCE.Name = "mskCodigoTCE"
        Me.mskCodigoTCE.Size = New System.Drawing.Size(237, 25)
        Me.mskCodigoTCE.TabIndex = 2
        '
        'frmFonteReferenciaTCE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(669, 126)
        Me.Controls.Add(Me.mskCodigoTCE)
        Me.Controls.Add(Me.mskDescricaoReferencia)
        Me.Controls.Add(Me.mskIdFonteReferencia)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 990610000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFonteReferenciaTCE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Fontes de Referência para Obras"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIdFonteReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDescricaoReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoTCE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents mskIdFonteReferencia As SUControls.SUMask
    Friend WithEvents mskDescricaoReferencia As SUControls.SUMask
    Friend WithEvents mskCodigoTCE As SUControls.SUMask
End Class
