<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMIPParametrização
    Inherits frmBase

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

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    ' Ele pode ser modificado usando o Windows Form Designer.  
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskvlEstatutario = New SUControls.SUMask()
        Me.mskvlCLT = New SUControls.SUMask()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label7_001 = New SUControls.SULabel()
        Me.lbldsTopico_039 = New SUControls.SULabel()
        Me.lbldsTopico_000 = New SUControls.SULabel()
        CType(Me.mskvlEstatutario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlCLT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskvlEstatutario
        '
        Me.mskvlEstatutario.ConsiderNullAsZero = False
        Me.mskvlEstatutario.DataType = SUControls.SUMaskDataType.sysCurrency
        Me.mskvlEstatutario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlEstatutario.HelpContextID = 315010
        Me.mskvlEstatutario.KeyPreview = True
        Me.mskvlEstatutario.Location = New System.Drawing.Point(216, 64)
        Me.mskvlEstatutario.Mask = "##0,00"
        Me.mskvlEstatutario.Name = "mskvlEstatutario"
        Me.mskvlEstatutario.Scrollbars = SUControls.SUMaskScrollbars.sumNone
        Me.mskvlEstatutario.Size = New System.Drawing.Size(49, 20)
        Me.mskvlEstatutario.TabIndex = 1
        '
        'mskvlCLT
        '
        Me.mskvlCLT.ConsiderNullAsZero = False
        Me.mskvlCLT.DataType = SUControls.SUMaskDataType.sysCurrency
        Me.mskvlCLT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlCLT.HelpContextID = 315010
        Me.mskvlCLT.KeyPreview = True
        Me.mskvlCLT.Location = New System.Drawing.Point(216, 88)
        Me.mskvlCLT.Mask = "##0,00"
        Me.mskvlCLT.Name = "mskvlCLT"
        Me.mskvlCLT.Scrollbars = SUControls.SUMaskScrollbars.sumNone
        Me.mskvlCLT.Size = New System.Drawing.Size(49, 20)
        Me.mskvlCLT.TabIndex = 2
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.sysCurrency
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpContextID = 234010
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(216, 40)
        Me.mskcdOrgao.Mask = "#####"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.sumNone
        Me.mskcdOrgao.Size = New System.Drawing.Size(47, 20)
        Me.mskcdOrgao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton4.AccessKey = "G"
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Grava"
        SUButtonBarButton5.AccessKey = "E"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Text = "Exclui"
        SUButtonBarButton6.AccessKey = "L"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(470, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'Label7_001
        '
        Me.Label7_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_001.Location = New System.Drawing.Point(136, 41)
        Me.Label7_001.Name = "Label7_001"
        Me.Label7_001.Size = New System.Drawing.Size(73, 13)
        Me.Label7_001.TabIndex = 6
        Me.Label7_001.Text = "Código Orgão:"
        Me.Label7_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsTopico_039
        '
        Me.lbldsTopico_039.AutoSize = True
        Me.lbldsTopico_039.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_039.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsTopico_039.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTopico_039.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_039.Location = New System.Drawing.Point(8, 68)
        Me.lbldsTopico_039.Name = "lbldsTopico_039"
        Me.lbldsTopico_039.Size = New System.Drawing.Size(204, 13)
        Me.lbldsTopico_039.TabIndex = 5
        Me.lbldsTopico_039.Text = "Reajuste Concedido a Cargos Estatutário:"
        Me.lbldsTopico_039.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsTopico_000
        '
        Me.lbldsTopico_000.AutoSize = True
        Me.lbldsTopico_000.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsTopico_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTopico_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_000.Location = New System.Drawing.Point(38, 90)
        Me.lbldsTopico_000.Name = "lbldsTopico_000"
        Me.lbldsTopico_000.Size = New System.Drawing.Size(174, 13)
        Me.lbldsTopico_000.TabIndex = 4
        Me.lbldsTopico_000.Text = "Reajuste Concedido a Cargos CLT:"
        Me.lbldsTopico_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRMIPParametrização
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(470, 114)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskvlEstatutario)
        Me.Controls.Add(Me.mskvlCLT)
        Me.Controls.Add(Me.mskcdOrgao)
        Me.Controls.Add(Me.Label7_001)
        Me.Controls.Add(Me.lbldsTopico_039)
        Me.Controls.Add(Me.lbldsTopico_000)
        Me.HelpContextID = 315000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(170, 204)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRMIPParametrização"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização"
        CType(Me.mskvlEstatutario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlCLT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskvlEstatutario As SUControls.SUMask
    Public WithEvents mskvlCLT As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label7_001 As SUControls.SULabel
    Public WithEvents lbldsTopico_039 As SUControls.SULabel
    Public WithEvents lbldsTopico_000 As SUControls.SULabel
    Public Label7 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lbldsTopico As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
End Class
