<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRateioOrgaoCaptura
    Inherits SUControls.SUForm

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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.asGridRateioOrgaoDePara = New Torravo.[AS].asGrid(Me.components)
        Me.SuPanel1 = New SUControls.SUPanel()
        Me.mskDtRateio = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.asGridRateioOrgaoDePara, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuPanel1.SuspendLayout()
        CType(Me.mskDtRateio, System.ComponentModel.ISupportInitialize).BeginInit()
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
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = False
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(775, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'asGridRateioOrgaoDePara
        '
        Me.asGridRateioOrgaoDePara.AutoRedraw = True
        Me.asGridRateioOrgaoDePara.BackColor = System.Drawing.SystemColors.Control
        Me.asGridRateioOrgaoDePara.Dock = System.Windows.Forms.DockStyle.Fill
        Me.asGridRateioOrgaoDePara.Editavel = True
        Me.asGridRateioOrgaoDePara.ExibeFiltro = True
        Me.asGridRateioOrgaoDePara.ExibeFiltroAoIniciar = False
        Me.asGridRateioOrgaoDePara.ExibeNavegacao = False
        Me.asGridRateioOrgaoDePara.ExitMode = SUControls.SUGridSelectionExitMode.DoNothing
        Me.asGridRateioOrgaoDePara.Location = New System.Drawing.Point(0, 0)
        Me.asGridRateioOrgaoDePara.Name = "asGridRateioOrgaoDePara"
        Me.asGridRateioOrgaoDePara.Size = New System.Drawing.Size(775, 383)
        Me.asGridRateioOrgaoDePara.TabIndex = 2
        '
        'SuPanel1
        '
        Me.SuPanel1.Controls.Add(Me.asGridRateioOrgaoDePara)
        Me.SuPanel1.Location = New System.Drawing.Point(0, 71)
        Me.SuPanel1.Name = "SuPanel1"
        Me.SuPanel1.Size = New System.Drawing.Size(775, 383)
        Me.SuPanel1.TabIndex = 7
        '
        'mskDtRateio
        '
        Me.mskDtRateio.Caption = "Data do Rateio:"
        Me.mskDtRateio.ConsiderNullAsZero = False
        Me.mskDtRateio.DataType = SUControls.SUMaskDataType.Day
        Me.mskDtRateio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRateio.KeyPreview = True
        Me.mskDtRateio.Location = New System.Drawing.Point(0, 45)
        Me.mskDtRateio.Mask = "DD/MM/YYYY"
        Me.mskDtRateio.Name = "mskDtRateio"
        Me.mskDtRateio.Size = New System.Drawing.Size(163, 20)
        Me.mskDtRateio.TabIndex = 1
        '
        'frmRateioOrgaoCaptura
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbBSDialog
        Me.ClientSize = New System.Drawing.Size(775, 450)
        Me.Controls.Add(Me.mskDtRateio)
        Me.Controls.Add(Me.SuPanel1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmRateioOrgaoCaptura"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Virada Anual de Órgãos"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.asGridRateioOrgaoDePara, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuPanel1.ResumeLayout(False)
        CType(Me.mskDtRateio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents asGridRateioOrgaoDePara As Torravo.[AS].asGrid
    Friend WithEvents SuPanel1 As SUControls.SUPanel
    Public WithEvents mskDtRateio As SUControls.SUMask

End Class
