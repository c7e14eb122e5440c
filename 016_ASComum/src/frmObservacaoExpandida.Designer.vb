Imports SUControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObservacaoExpandida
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObservacaoExpandida))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskObservacao = New SUControls.SUMask()
        Me.lblInformativo = New SUControls.SULabel()
        Me.fraInformativo = New SUControls.SUFrameNoBorder()
        Me.ImgInformativo = New SUControls.SUImage()
        Me.SuPanel1 = New SUControls.SUPanel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskObservacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraInformativo.SuspendLayout()
        CType(Me.ImgInformativo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = Global.System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "O"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "OK"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = Global.System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.0!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New Global.System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New Global.System.Drawing.Size(800, 34)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskObservacao
        '
        Me.mskObservacao.AutoSize = True
        Me.mskObservacao.ConsiderNullAsZero = False
        Me.mskObservacao.Dock = Global.System.Windows.Forms.DockStyle.Fill
        Me.mskObservacao.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.25!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskObservacao.HelpContextID = 21
        Me.mskObservacao.KeyPreview = True
        Me.mskObservacao.Location = New Global.System.Drawing.Point(0, 54)
        Me.mskObservacao.MaxLength = 600
        Me.mskObservacao.MultiLine = True
        Me.mskObservacao.Name = "mskObservacao"
        Me.mskObservacao.SelectionMode = SUControls.SUMaskSelectionMode.Line
        Me.mskObservacao.Size = New Global.System.Drawing.Size(800, 396)
        Me.mskObservacao.TabIndex = 2
        '
        'lblInformativo
        '
        Me.lblInformativo.AutoSize = True
        Me.lblInformativo.Dock = Global.System.Windows.Forms.DockStyle.Fill
        Me.lblInformativo.ImageAlign = Global.System.Drawing.ContentAlignment.TopLeft
        Me.lblInformativo.Location = New Global.System.Drawing.Point(31, 0)
        Me.lblInformativo.MaximumSize = New Global.System.Drawing.Size(750, 0)
        Me.lblInformativo.MinimumSize = New Global.System.Drawing.Size(750, 16)
        Me.lblInformativo.Name = "lblInformativo"
        Me.lblInformativo.Size = New Global.System.Drawing.Size(750, 16)
        Me.lblInformativo.TabIndex = 1
        '
        'fraInformativo
        '
        Me.fraInformativo.AutoSize = True
        Me.fraInformativo.Controls.Add(Me.lblInformativo)
        Me.fraInformativo.Controls.Add(Me.SuPanel1)
        Me.fraInformativo.Dock = Global.System.Windows.Forms.DockStyle.Top
        Me.fraInformativo.Location = New Global.System.Drawing.Point(0, 34)
        Me.fraInformativo.MinimumSize = New Global.System.Drawing.Size(800, 20)
        Me.fraInformativo.Name = "fraInformativo"
        Me.fraInformativo.Size = New Global.System.Drawing.Size(800, 20)
        Me.fraInformativo.TabIndex = 3
        Me.fraInformativo.Visible = False
        '
        'ImgInformativo
        '
        Me.ImgInformativo.Image = My.Resources.Resources.imgInformacao
        Me.ImgInformativo.Location = New Global.System.Drawing.Point(5, 1)
        Me.ImgInformativo.Margin = New Global.System.Windows.Forms.Padding(6)
        Me.ImgInformativo.MaximumSize = New Global.System.Drawing.Size(20, 20)
        Me.ImgInformativo.MinimumSize = New Global.System.Drawing.Size(20, 20)
        Me.ImgInformativo.Name = "ImgInformativo"
        Me.ImgInformativo.Size = New Global.System.Drawing.Size(20, 20)
        Me.ImgInformativo.SizeMode = Global.System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ImgInformativo.TabIndex = 4
        Me.ImgInformativo.TabStop = False
        '
        'SuPanel1
        '
        Me.SuPanel1.AutoSize = True
        Me.SuPanel1.Controls.Add(Me.ImgInformativo)
        Me.SuPanel1.Dock = Global.System.Windows.Forms.DockStyle.Left
        Me.SuPanel1.Location = New Global.System.Drawing.Point(0, 0)
        Me.SuPanel1.MinimumSize = New Global.System.Drawing.Size(25, 20)
        Me.SuPanel1.Name = "SuPanel1"
        Me.SuPanel1.Size = New Global.System.Drawing.Size(31, 20)
        Me.SuPanel1.TabIndex = 5
        '
        'frmObservacaoExpandida
        '
        Me.AutoScaleDimensions = New Global.System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = Global.System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New Global.System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.mskObservacao)
        Me.Controls.Add(Me.fraInformativo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Name = "frmObservacaoExpandida"
        Me.Text = "Observações"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskObservacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraInformativo.ResumeLayout(False)
        Me.fraInformativo.PerformLayout()
        CType(Me.ImgInformativo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskObservacao As SUControls.SUMask
    Friend WithEvents lblInformativo As SUControls.SULabel
    Friend WithEvents fraInformativo As SUControls.SUFrameNoBorder
    Friend WithEvents ImgInformativo As SUControls.SUImage
    Friend WithEvents SuPanel1 As SUControls.SUPanel
End Class
