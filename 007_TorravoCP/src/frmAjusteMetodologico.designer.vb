<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAjusteMetodologico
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
        Dim PrimaryButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim PrimaryButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim PrimaryButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim PrimaryButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.CboPeriodo = New SUControls.SUComboBox()
        Me.lblPeriodo = New SUControls.SULabel()
        Me.TxtPagPrecIntegraDC = New SUControls.SUMask()
        Me.TxtAjusteRelRPPS = New SUControls.SUMask()
        Me.TxtOutrosAjustes = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPagPrecIntegraDC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtAjusteRelRPPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtOutrosAjustes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        PrimaryButton1.AccessKey = "G"
        PrimaryButton1.Default = True
        PrimaryButton1.Text = "Grava"
        PrimaryButton2.AccessKey = "E"
        PrimaryButton2.Default = True
        PrimaryButton2.Enabled = False
        PrimaryButton2.Text = "Exclui"
        PrimaryButton3.AccessKey = "I"
        PrimaryButton3.Default = True
        PrimaryButton3.Text = "Imprime"
        PrimaryButton4.AccessKey = "L"
        PrimaryButton4.CausesValidation = False
        PrimaryButton4.Default = True
        PrimaryButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(PrimaryButton1)
        Me.sbbButtonBar.Buttons.Add(PrimaryButton2)
        Me.sbbButtonBar.Buttons.Add(PrimaryButton3)
        Me.sbbButtonBar.Buttons.Add(PrimaryButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(485, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'CboPeriodo
        '
        Me.CboPeriodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboPeriodo.Location = New System.Drawing.Point(271, 52)
        Me.CboPeriodo.Name = "CboPeriodo"
        Me.CboPeriodo.Size = New System.Drawing.Size(145, 21)
        Me.CboPeriodo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.CboPeriodo.TabIndex = 1
        '
        'lblPeriodo
        '
        Me.lblPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo.Location = New System.Drawing.Point(209, 55)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(56, 17)
        Me.lblPeriodo.TabIndex = 40
        Me.lblPeriodo.Text = "Período:"
        Me.lblPeriodo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TxtPagPrecIntegraDC
        '
        Me.TxtPagPrecIntegraDC.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.TxtPagPrecIntegraDC.Caption = "Pagamento de Precatórios Integrantes da DC:"
        Me.TxtPagPrecIntegraDC.ConsiderNullAsZero = False
        Me.TxtPagPrecIntegraDC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPagPrecIntegraDC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtPagPrecIntegraDC.KeyPreview = True
        Me.TxtPagPrecIntegraDC.Location = New System.Drawing.Point(43, 78)
        Me.TxtPagPrecIntegraDC.MaxLength = 32767
        Me.TxtPagPrecIntegraDC.Name = "TxtPagPrecIntegraDC"
        Me.TxtPagPrecIntegraDC.Size = New System.Drawing.Size(373, 20)
        Me.TxtPagPrecIntegraDC.TabIndex = 2
        Me.TxtPagPrecIntegraDC.Tag = "N 13,2"
        '
        'TxtAjusteRelRPPS
        '
        Me.TxtAjusteRelRPPS.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.TxtAjusteRelRPPS.Caption = "Ajustes Relativos ao RPPS:"
        Me.TxtAjusteRelRPPS.ConsiderNullAsZero = False
        Me.TxtAjusteRelRPPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAjusteRelRPPS.KeyPreview = True
        Me.TxtAjusteRelRPPS.Location = New System.Drawing.Point(131, 102)
        Me.TxtAjusteRelRPPS.MaxLength = 32767
        Me.TxtAjusteRelRPPS.Name = "TxtAjusteRelRPPS"
        Me.TxtAjusteRelRPPS.Size = New System.Drawing.Size(285, 20)
        Me.TxtAjusteRelRPPS.TabIndex = 3
        Me.TxtAjusteRelRPPS.Tag = "N 13,2"
        '
        'TxtOutrosAjustes
        '
        Me.TxtOutrosAjustes.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.TxtOutrosAjustes.Caption = "Outros Ajustes:"
        Me.TxtOutrosAjustes.ConsiderNullAsZero = False
        Me.TxtOutrosAjustes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtOutrosAjustes.KeyPreview = True
        Me.TxtOutrosAjustes.Location = New System.Drawing.Point(191, 128)
        Me.TxtOutrosAjustes.MaxLength = 32767
        Me.TxtOutrosAjustes.Name = "TxtOutrosAjustes"
        Me.TxtOutrosAjustes.Size = New System.Drawing.Size(225, 20)
        Me.TxtOutrosAjustes.TabIndex = 4
        Me.TxtOutrosAjustes.Tag = "N 13,2"
        '
        'frmAjusteMetodologico
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(485, 178)
        Me.Controls.Add(Me.TxtOutrosAjustes)
        Me.Controls.Add(Me.CboPeriodo)
        Me.Controls.Add(Me.lblPeriodo)
        Me.Controls.Add(Me.TxtPagPrecIntegraDC)
        Me.Controls.Add(Me.TxtAjusteRelRPPS)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAjusteMetodologico"
        Me.Text = "Ajuste Metodológico"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPagPrecIntegraDC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtAjusteRelRPPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtOutrosAjustes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents CboPeriodo As SUControls.SUComboBox
    Public WithEvents lblPeriodo As SUControls.SULabel
    Public WithEvents TxtPagPrecIntegraDC As SUControls.SUMask
    Public WithEvents TxtAjusteRelRPPS As SUControls.SUMask
    Public WithEvents TxtOutrosAjustes As SUControls.SUMask
End Class
