<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAcumulaSaldoFornecedor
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
        Me.chkImprimeTroco = New SUControls.SUCheckBox()
        Me.txtVlRecebido = New SUControls.SUMask()
        Me.cmdImprime = New SUControls.SUCommandButton()
        Me.lstValoresArrecadados = New SUControls.SUListBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtTotalAcumulado = New SUControls.SULabel()
        Me.lblRecebimento = New SUControls.SULabel()
        CType(Me.txtVlRecebido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkImprimeTroco
        '
        Me.chkImprimeTroco.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeTroco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeTroco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeTroco.Location = New System.Drawing.Point(4, 312)
        Me.chkImprimeTroco.Name = "chkImprimeTroco"
        Me.chkImprimeTroco.Size = New System.Drawing.Size(119, 18)
        Me.chkImprimeTroco.TabIndex = 5
        Me.chkImprimeTroco.Text = "Imprime o Troco"
        Me.chkImprimeTroco.UseVisualStyleBackColor = False
        Me.chkImprimeTroco.Visible = False
        '
        'txtVlRecebido
        '
        Me.txtVlRecebido.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlRecebido.ConsiderNullAsZero = False
        Me.txtVlRecebido.ConsiderNumberAsString = True
        Me.txtVlRecebido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlRecebido.KeyPreview = True
        Me.txtVlRecebido.Location = New System.Drawing.Point(4, 284)
        Me.txtVlRecebido.MaxLength = 32767
        Me.txtVlRecebido.Name = "txtVlRecebido"
        Me.txtVlRecebido.Required = True
        Me.txtVlRecebido.Size = New System.Drawing.Size(117, 20)
        Me.txtVlRecebido.TabIndex = 0
        Me.txtVlRecebido.Tag = "N 13,2"
        Me.txtVlRecebido.Text = "0"
        '
        'cmdImprime
        '
        Me.cmdImprime.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImprime.Enabled = False
        Me.cmdImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImprime.Location = New System.Drawing.Point(4, 336)
        Me.cmdImprime.Name = "cmdImprime"
        Me.cmdImprime.Size = New System.Drawing.Size(117, 21)
        Me.cmdImprime.TabIndex = 1
        Me.cmdImprime.TabStop = False
        Me.cmdImprime.Text = "&Imprime"
        Me.cmdImprime.UseVisualStyleBackColor = False
        '
        'lstValoresArrecadados
        '
        Me.lstValoresArrecadados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstValoresArrecadados.Location = New System.Drawing.Point(4, 51)
        Me.lstValoresArrecadados.Name = "lstValoresArrecadados"
        Me.lstValoresArrecadados.Size = New System.Drawing.Size(117, 173)
        Me.lstValoresArrecadados.TabIndex = 3
        Me.lstValoresArrecadados.TabStop = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "L"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(125, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'txtTotalAcumulado
        '
        Me.txtTotalAcumulado.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.txtTotalAcumulado.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotalAcumulado.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.txtTotalAcumulado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAcumulado.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotalAcumulado.Location = New System.Drawing.Point(4, 228)
        Me.txtTotalAcumulado.Name = "txtTotalAcumulado"
        Me.txtTotalAcumulado.Size = New System.Drawing.Size(117, 19)
        Me.txtTotalAcumulado.TabIndex = 6
        Me.txtTotalAcumulado.Text = "0"
        Me.txtTotalAcumulado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRecebimento
        '
        Me.lblRecebimento.BackColor = System.Drawing.SystemColors.Control
        Me.lblRecebimento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblRecebimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecebimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRecebimento.Location = New System.Drawing.Point(5, 270)
        Me.lblRecebimento.Name = "lblRecebimento"
        Me.lblRecebimento.Size = New System.Drawing.Size(73, 13)
        Me.lblRecebimento.TabIndex = 2
        Me.lblRecebimento.Text = "Recebimento:"
        Me.lblRecebimento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAcumulaSaldoFornecedor
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(125, 368)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkImprimeTroco)
        Me.Controls.Add(Me.txtVlRecebido)
        Me.Controls.Add(Me.cmdImprime)
        Me.Controls.Add(Me.lstValoresArrecadados)
        Me.Controls.Add(Me.txtTotalAcumulado)
        Me.Controls.Add(Me.lblRecebimento)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(646, 156)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAcumulaSaldoFornecedor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "FECHADO"
        CType(Me.txtVlRecebido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkImprimeTroco As SUControls.SUCheckBox
    Public WithEvents txtVlRecebido As SUControls.SUMask
    Public WithEvents cmdImprime As SUControls.SUCommandButton
    Public WithEvents lstValoresArrecadados As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtTotalAcumulado As SUControls.SULabel
    Public WithEvents lblRecebimento As SUControls.SULabel
End Class
