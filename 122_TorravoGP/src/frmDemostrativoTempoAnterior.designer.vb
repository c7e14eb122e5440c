<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemostrativoTempoAnterior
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
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemostrativoTempoAnterior))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboNatureza = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.msknrInscricao = New SUControls.SUMask()
        Me.lblNatureza = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboNatureza
        '
        Me.cboNatureza.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNatureza.HelpContextID = 413100
        Me.cboNatureza.Location = New System.Drawing.Point(127, 61)
        Me.cboNatureza.Name = "cboNatureza"
        Me.cboNatureza.Size = New System.Drawing.Size(241, 21)
        Me.cboNatureza.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboNatureza.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(453, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'msknrInscricao
        '
        Me.msknrInscricao.Caption = "Inscrição:"
        Me.msknrInscricao.ConsiderNullAsZero = False
        Me.msknrInscricao.DataType = SUControls.SUMaskDataType.NumericPositive
        Me.msknrInscricao.Enabled = False
        Me.msknrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrInscricao.HelpContextID = 139550
        Me.msknrInscricao.KeyPreview = True
        Me.msknrInscricao.Location = New System.Drawing.Point(358, 667)
        Me.msknrInscricao.Mask = "0"
        Me.msknrInscricao.Name = "msknrInscricao"
        Me.msknrInscricao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrInscricao.Size = New System.Drawing.Size(180, 20)
        Me.msknrInscricao.TabIndex = 2
        '
        'lblNatureza
        '
        Me.lblNatureza.AutoSize = True
        Me.lblNatureza.BackColor = System.Drawing.SystemColors.Control
        Me.lblNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNatureza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNatureza.Location = New System.Drawing.Point(73, 64)
        Me.lblNatureza.Name = "lblNatureza"
        Me.lblNatureza.Size = New System.Drawing.Size(53, 13)
        Me.lblNatureza.TabIndex = 3
        Me.lblNatureza.Text = "Natureza:"
        '
        'frmDemostrativoTempoAnterior
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(453, 113)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboNatureza)
        Me.Controls.Add(Me.msknrInscricao)
        Me.Controls.Add(Me.lblNatureza)
        Me.HelpContextID = 485000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(161, 146)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemostrativoTempoAnterior"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTempoServico2T"
        Me.Text = "Demonstrativo de Tempo Anterior"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboNatureza As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents msknrInscricao As SUControls.SUMask
    Public WithEvents lblNatureza As SUControls.SULabel
End Class
