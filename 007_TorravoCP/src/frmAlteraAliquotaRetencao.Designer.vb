<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlteraAliquotaRetencao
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.frmLancamento = New SUControls.SUFrameNoBorder()
        Me.lbltitUG = New SUControls.SULabel()
        Me.lblUnidadeGestora = New SUControls.SULabel()
        Me.lblContaContabil = New SUControls.SULabel()
        Me.lbldsContaContab = New SUControls.SULabel()
        Me.lblValor = New SUControls.SULabel()
        Me.lbltitValor = New SUControls.SULabel()
        Me.lbltipo = New SUControls.SULabel()
        Me.lbldstipo = New SUControls.SULabel()
        Me.lblNrLancamento = New SUControls.SULabel()
        Me.lblTitLancamento = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgAliquotas = New SUControls.SUGrid()
        Me.lblvlDiferenca = New SUControls.SULabel()
        Me.frmLancamento.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgAliquotas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmLancamento
        '
        Me.frmLancamento.BackColor = System.Drawing.SystemColors.Control
        Me.frmLancamento.Controls.Add(Me.lbltitUG)
        Me.frmLancamento.Controls.Add(Me.lblUnidadeGestora)
        Me.frmLancamento.Controls.Add(Me.lblContaContabil)
        Me.frmLancamento.Controls.Add(Me.lbldsContaContab)
        Me.frmLancamento.Controls.Add(Me.lblValor)
        Me.frmLancamento.Controls.Add(Me.lbltitValor)
        Me.frmLancamento.Controls.Add(Me.lbltipo)
        Me.frmLancamento.Controls.Add(Me.lbldstipo)
        Me.frmLancamento.Controls.Add(Me.lblNrLancamento)
        Me.frmLancamento.Controls.Add(Me.lblTitLancamento)
        Me.frmLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmLancamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmLancamento.Location = New System.Drawing.Point(0, 41)
        Me.frmLancamento.Name = "frmLancamento"
        Me.frmLancamento.Size = New System.Drawing.Size(823, 83)
        Me.frmLancamento.TabIndex = 0
        '
        'lbltitUG
        '
        Me.lbltitUG.BackColor = System.Drawing.SystemColors.Control
        Me.lbltitUG.BackStyle = Global.VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.lbltitUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltitUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltitUG.Location = New System.Drawing.Point(21, 65)
        Me.lbltitUG.Name = "lbltitUG"
        Me.lbltitUG.Size = New System.Drawing.Size(53, 13)
        Me.lbltitUG.TabIndex = 12
        Me.lbltitUG.Text = "UG:"
        Me.lbltitUG.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUnidadeGestora
        '
        Me.lblUnidadeGestora.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeGestora.Location = New System.Drawing.Point(87, 64)
        Me.lblUnidadeGestora.Name = "lblUnidadeGestora"
        Me.lblUnidadeGestora.Size = New System.Drawing.Size(264, 13)
        Me.lblUnidadeGestora.TabIndex = 11
        Me.lblUnidadeGestora.Text = "0000 - Prefeitura"
        '
        'lblContaContabil
        '
        Me.lblContaContabil.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContaContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContaContabil.Location = New System.Drawing.Point(87, 48)
        Me.lblContaContabil.Name = "lblContaContabil"
        Me.lblContaContabil.Size = New System.Drawing.Size(255, 13)
        Me.lblContaContabil.TabIndex = 10
        Me.lblContaContabil.Text = "123 - INSS"
        '
        'lbldsContaContab
        '
        Me.lbldsContaContab.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsContaContab.BackStyle = Global.VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.lbldsContaContab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsContaContab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsContaContab.Location = New System.Drawing.Point(21, 49)
        Me.lbldsContaContab.Name = "lbldsContaContab"
        Me.lbldsContaContab.Size = New System.Drawing.Size(53, 13)
        Me.lbldsContaContab.TabIndex = 9
        Me.lbldsContaContab.Text = "Conta:"
        Me.lbldsContaContab.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValor
        '
        Me.lblValor.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValor.Location = New System.Drawing.Point(87, 32)
        Me.lblValor.Name = "lblValor"
        Me.lblValor.Size = New System.Drawing.Size(305, 13)
        Me.lblValor.TabIndex = 6
        Me.lblValor.Text = "1.500,00"
        '
        'lbltitValor
        '
        Me.lbltitValor.BackColor = System.Drawing.SystemColors.Control
        Me.lbltitValor.BackStyle = Global.VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.lbltitValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltitValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltitValor.Location = New System.Drawing.Point(21, 33)
        Me.lbltitValor.Name = "lbltitValor"
        Me.lbltitValor.Size = New System.Drawing.Size(53, 13)
        Me.lbltitValor.TabIndex = 5
        Me.lbltitValor.Text = "Valor:"
        Me.lbltitValor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbltipo
        '
        Me.lbltipo.BackColor = System.Drawing.SystemColors.Highlight
        Me.lbltipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltipo.Location = New System.Drawing.Point(87, 16)
        Me.lbltipo.Name = "lbltipo"
        Me.lbltipo.Size = New System.Drawing.Size(305, 13)
        Me.lbltipo.TabIndex = 4
        Me.lbltipo.Text = "Origem"
        '
        'lbldstipo
        '
        Me.lbldstipo.BackColor = System.Drawing.SystemColors.Control
        Me.lbldstipo.BackStyle = Global.VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.lbldstipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldstipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldstipo.Location = New System.Drawing.Point(18, 17)
        Me.lbldstipo.Name = "lbldstipo"
        Me.lbldstipo.Size = New System.Drawing.Size(57, 13)
        Me.lbldstipo.TabIndex = 3
        Me.lbldstipo.Text = "Tipo:"
        Me.lbldstipo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNrLancamento
        '
        Me.lblNrLancamento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblNrLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNrLancamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNrLancamento.Location = New System.Drawing.Point(87, 0)
        Me.lblNrLancamento.Name = "lblNrLancamento"
        Me.lblNrLancamento.Size = New System.Drawing.Size(255, 13)
        Me.lblNrLancamento.TabIndex = 2
        Me.lblNrLancamento.Text = "123456798"
        '
        'lblTitLancamento
        '
        Me.lblTitLancamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitLancamento.BackStyle = Global.VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.lblTitLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitLancamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitLancamento.Location = New System.Drawing.Point(6, 1)
        Me.lblTitLancamento.Name = "lblTitLancamento"
        Me.lblTitLancamento.Size = New System.Drawing.Size(69, 13)
        Me.lblTitLancamento.TabIndex = 1
        Me.lblTitLancamento.Text = "Lançamento:"
        Me.lblTitLancamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(829, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'trgAliquotas
        '
        Me.trgAliquotas.AutoRedraw = True
        Me.trgAliquotas.Editable = True
        Me.trgAliquotas.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAliquotas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAliquotas.Header = "Alíquotas de Contribuição Previdenciária"
        Me.trgAliquotas.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Base de Cálculo"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Centro
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 19
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Alíquota"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Centro
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Valor"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Centro
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 18
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgAliquotas.Layouts.Add(SUGridLayout1)
        Me.trgAliquotas.Location = New System.Drawing.Point(4, 125)
        Me.trgAliquotas.Name = "trgAliquotas"
        Me.trgAliquotas.Size = New System.Drawing.Size(819, 157)
        Me.trgAliquotas.TabIndex = 8
        Me.trgAliquotas.UserLayout = False
        '
        'lblvlDiferenca
        '
        Me.lblvlDiferenca.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblvlDiferenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlDiferenca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlDiferenca.Location = New System.Drawing.Point(579, 284)
        Me.lblvlDiferenca.Name = "lblvlDiferenca"
        Me.lblvlDiferenca.Size = New System.Drawing.Size(244, 13)
        Me.lblvlDiferenca.TabIndex = 13
        Me.lblvlDiferenca.Text = "999.99.99,99"
        Me.lblvlDiferenca.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAlteraAliquotaRetencao
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(829, 302)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmLancamento)
        Me.Controls.Add(Me.trgAliquotas)
        Me.Controls.Add(Me.lblvlDiferenca)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(77, 127)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmAlteraAliquotaRetencao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção de Alíquotas de Contribuição Previdênciária"
        Me.frmLancamento.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgAliquotas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frmLancamento As SUControls.SUFrameNoBorder
    Public WithEvents lbltitUG As SUControls.SULabel
    Public WithEvents lblUnidadeGestora As SUControls.SULabel
    Public WithEvents lblContaContabil As SUControls.SULabel
    Public WithEvents lbldsContaContab As SUControls.SULabel
    Public WithEvents lblValor As SUControls.SULabel
    Public WithEvents lbltitValor As SUControls.SULabel
    Public WithEvents lbltipo As SUControls.SULabel
    Public WithEvents lbldstipo As SUControls.SULabel
    Public WithEvents lblNrLancamento As SUControls.SULabel
    Public WithEvents lblTitLancamento As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgAliquotas As SUControls.SUGrid
    Public WithEvents lblvlDiferenca As SUControls.SULabel
End Class
