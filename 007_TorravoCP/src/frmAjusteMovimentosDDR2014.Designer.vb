Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAjusteMovimentosDDR2014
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
        Me.components = New System.ComponentModel.Container
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgRateioCriticas = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblTotalImpSaldo = New SUControls.SULabel
        Me.lblVlTotalImpSaldo = New SUControls.SULabel
        Me.lblVlSaldoImpSaldo = New SUControls.SULabel
        Me.lblSaldoImpSaldo = New SUControls.SULabel
        Me.lblSaldo = New SUControls.SULabel
        Me.lblSaldoAjustar = New SUControls.SULabel
        Me.lblvlTotal = New SUControls.SULabel
        Me.lblTotal = New SUControls.SULabel
        Me.lblMovimento = New SUControls.SULabel
        Me.lblUG = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.Label = New SUControls.SULabel
        CType(Me.trgRateioCriticas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgRateioCriticas
        '
        Me.trgRateioCriticas.AutoRedraw = True
        Me.trgRateioCriticas.Editable = True
        Me.trgRateioCriticas.ExitMode = CType(1, SUControls.SUGridSelectionExitMode)
        Me.trgRateioCriticas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRateioCriticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRateioCriticas.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgRateioCriticas.Layouts.Add(SUGridLayout1)
        Me.trgRateioCriticas.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrent
        Me.trgRateioCriticas.Location = New System.Drawing.Point(4, 119)
        Me.trgRateioCriticas.Name = "trgRateioCriticas"
        Me.trgRateioCriticas.RemoveEmptyRowOnExit = True
        Me.trgRateioCriticas.Size = New System.Drawing.Size(821, 196)
        Me.trgRateioCriticas.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton2.AccessKey = "G"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Grava"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton4.AccessKey = "E"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Text = "Exclui"
        SUButtonBarButton5.AccessKey = "I"
        SUButtonBarButton5.CausesValidation = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(830, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'lblTotalImpSaldo
        '
        Me.lblTotalImpSaldo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalImpSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalImpSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalImpSaldo.Location = New System.Drawing.Point(-4, 96)
        Me.lblTotalImpSaldo.Name = "lblTotalImpSaldo"
        Me.lblTotalImpSaldo.Size = New System.Drawing.Size(93, 13)
        Me.lblTotalImpSaldo.TabIndex = 13
        Me.lblTotalImpSaldo.Text = "Imp. de Saldo:"
        Me.lblTotalImpSaldo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlTotalImpSaldo
        '
        Me.lblVlTotalImpSaldo.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlTotalImpSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlTotalImpSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlTotalImpSaldo.Location = New System.Drawing.Point(96, 96)
        Me.lblVlTotalImpSaldo.Name = "lblVlTotalImpSaldo"
        Me.lblVlTotalImpSaldo.Size = New System.Drawing.Size(121, 13)
        Me.lblVlTotalImpSaldo.TabIndex = 12
        Me.lblVlTotalImpSaldo.Text = "0,00"
        '
        'lblVlSaldoImpSaldo
        '
        Me.lblVlSaldoImpSaldo.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlSaldoImpSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlSaldoImpSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlSaldoImpSaldo.Location = New System.Drawing.Point(408, 96)
        Me.lblVlSaldoImpSaldo.Name = "lblVlSaldoImpSaldo"
        Me.lblVlSaldoImpSaldo.Size = New System.Drawing.Size(121, 13)
        Me.lblVlSaldoImpSaldo.TabIndex = 11
        Me.lblVlSaldoImpSaldo.Text = "0,00"
        '
        'lblSaldoImpSaldo
        '
        Me.lblSaldoImpSaldo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSaldoImpSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldoImpSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSaldoImpSaldo.Location = New System.Drawing.Point(238, 96)
        Me.lblSaldoImpSaldo.Name = "lblSaldoImpSaldo"
        Me.lblSaldoImpSaldo.Size = New System.Drawing.Size(169, 13)
        Me.lblSaldoImpSaldo.TabIndex = 10
        Me.lblSaldoImpSaldo.Text = "Saldo da imp. de saldo a ajustar:"
        Me.lblSaldoImpSaldo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSaldo
        '
        Me.lblSaldo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSaldo.Location = New System.Drawing.Point(408, 80)
        Me.lblSaldo.Name = "lblSaldo"
        Me.lblSaldo.Size = New System.Drawing.Size(121, 13)
        Me.lblSaldo.TabIndex = 8
        Me.lblSaldo.Text = "0,00"
        '
        'lblSaldoAjustar
        '
        Me.lblSaldoAjustar.BackColor = System.Drawing.SystemColors.Control
        Me.lblSaldoAjustar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldoAjustar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSaldoAjustar.Location = New System.Drawing.Point(264, 80)
        Me.lblSaldoAjustar.Name = "lblSaldoAjustar"
        Me.lblSaldoAjustar.Size = New System.Drawing.Size(143, 13)
        Me.lblSaldoAjustar.TabIndex = 7
        Me.lblSaldoAjustar.Text = "Saldo do exercício a ajustar:"
        Me.lblSaldoAjustar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblvlTotal
        '
        Me.lblvlTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblvlTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlTotal.Location = New System.Drawing.Point(96, 80)
        Me.lblvlTotal.Name = "lblvlTotal"
        Me.lblvlTotal.Size = New System.Drawing.Size(121, 13)
        Me.lblvlTotal.TabIndex = 6
        Me.lblvlTotal.Text = "0,00"
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(-4, 80)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(93, 13)
        Me.lblTotal.TabIndex = 5
        Me.lblTotal.Text = "Total a ajustar:"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMovimento
        '
        Me.lblMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.lblMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMovimento.Location = New System.Drawing.Point(96, 64)
        Me.lblMovimento.Name = "lblMovimento"
        Me.lblMovimento.Size = New System.Drawing.Size(601, 13)
        Me.lblMovimento.TabIndex = 4
        Me.lblMovimento.Text = "Ativo Financeiro"
        '
        'lblUG
        '
        Me.lblUG.BackColor = System.Drawing.SystemColors.Control
        Me.lblUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUG.Location = New System.Drawing.Point(96, 48)
        Me.lblUG.Name = "lblUG"
        Me.lblUG.Size = New System.Drawing.Size(601, 13)
        Me.lblUG.TabIndex = 3
        Me.lblUG.Text = "0000 - Unidade Gestora"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Movimento:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label
        '
        Me.Label.BackColor = System.Drawing.SystemColors.Control
        Me.Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.Location = New System.Drawing.Point(-12, 48)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(101, 13)
        Me.Label.TabIndex = 1
        Me.Label.Text = "Unidade Gestora:"
        Me.Label.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAjusteMovimentosDDR2014
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(830, 322)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgRateioCriticas)
        Me.Controls.Add(Me.lblTotalImpSaldo)
        Me.Controls.Add(Me.lblVlTotalImpSaldo)
        Me.Controls.Add(Me.lblVlSaldoImpSaldo)
        Me.Controls.Add(Me.lblSaldoImpSaldo)
        Me.Controls.Add(Me.lblSaldo)
        Me.Controls.Add(Me.lblSaldoAjustar)
        Me.Controls.Add(Me.lblvlTotal)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.lblMovimento)
        Me.Controls.Add(Me.lblUG)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.Name = "frmAjusteMovimentosDDR2014"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Distribuição de Fonte de Recursos"
        CType(Me.trgRateioCriticas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgRateioCriticas As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblTotalImpSaldo As SUControls.SULabel
    Public WithEvents lblVlTotalImpSaldo As SUControls.SULabel
    Public WithEvents lblVlSaldoImpSaldo As SUControls.SULabel
    Public WithEvents lblSaldoImpSaldo As SUControls.SULabel
    Public WithEvents lblSaldo As SUControls.SULabel
    Public WithEvents lblSaldoAjustar As SUControls.SULabel
    Public WithEvents lblvlTotal As SUControls.SULabel
    Public WithEvents lblTotal As SUControls.SULabel
    Public WithEvents lblMovimento As SUControls.SULabel
    Public WithEvents lblUG As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label As SUControls.SULabel
End Class
