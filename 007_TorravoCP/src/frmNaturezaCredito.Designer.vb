<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNaturezaCredito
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNaturezaCredito))
        Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraNaturezaPadrao = New SUControls.SUFrame
        Me.cboIdTipoFornecimento = New SUControls.SUComboBox
        Me.chkAtualizaNaoInicializados = New SUControls.SUCheckBox
        Me.lblTiFornecimento = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtDsNaturezaCredito = New SUControls.SUMask
        Me.mskCdNaturezaCredito = New SUControls.SUMask
        Me.fraNaturezaPadrao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtDsNaturezaCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdNaturezaCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraNaturezaPadrao
        '
        Me.fraNaturezaPadrao.BackColor = System.Drawing.SystemColors.Control
        Me.fraNaturezaPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNaturezaPadrao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNaturezaPadrao.Location = New System.Drawing.Point(8, 96)
        Me.fraNaturezaPadrao.Name = "fraNaturezaPadrao"
        Me.fraNaturezaPadrao.Size = New System.Drawing.Size(625, 61)
        Me.fraNaturezaPadrao.TabIndex = 2
        '
        'cboIdTipoFornecimento
        '
        Me.cboIdTipoFornecimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdTipoFornecimento.Location = New System.Drawing.Point(60, 32)
        Me.cboIdTipoFornecimento.Name = "cboIdTipoFornecimento"
        Me.cboIdTipoFornecimento.Size = New System.Drawing.Size(101, 21)
        Me.cboIdTipoFornecimento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboIdTipoFornecimento.TabIndex = 3
        '
        'chkAtualizaNaoInicializados
        '
        Me.chkAtualizaNaoInicializados.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualizaNaoInicializados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualizaNaoInicializados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualizaNaoInicializados.Location = New System.Drawing.Point(60, 12)
        Me.chkAtualizaNaoInicializados.Name = "chkAtualizaNaoInicializados"
        Me.chkAtualizaNaoInicializados.Size = New System.Drawing.Size(551, 18)
        Me.chkAtualizaNaoInicializados.TabIndex = 2
        Me.chkAtualizaNaoInicializados.Text = "Definir este Tipo de Fornecimento/Natureza do Crédito como padrão para todos os C" & _
            "redores/Fornecedores"
        '
        'lblTiFornecimento
        '
        Me.lblTiFornecimento.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblTiFornecimento.AutoSize = False
        Me.lblTiFornecimento.BackColor = System.Drawing.SystemColors.Control
        Me.lblTiFornecimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTiFornecimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiFornecimento.Location = New System.Drawing.Point(16, 36)
        Me.lblTiFornecimento.Name = "lblTiFornecimento"
        Me.lblTiFornecimento.Size = New System.Drawing.Size(41, 13)
        Me.lblTiFornecimento.TabIndex = 6
        Me.lblTiFornecimento.Text = "Tipo:"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button3)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(639, 39)
        Me.sbbButtonBar.TabIndex = 4
        sbbButtonBar_Button1.AccessKey = "G"
        sbbButtonBar_Button1.CausesValidation = True
        sbbButtonBar_Button1.Default = True
        sbbButtonBar_Button1.Enabled = False
        sbbButtonBar_Button1.Name = "sbbButtonBar_B01"
        sbbButtonBar_Button1.SeparatorAfter = False
        sbbButtonBar_Button1.Tag = ""
        sbbButtonBar_Button1.Text = "Grava"
        sbbButtonBar_Button1.Visible = True
        sbbButtonBar_Button2.AccessKey = "E"
        sbbButtonBar_Button2.CausesValidation = False
        sbbButtonBar_Button2.Default = True
        sbbButtonBar_Button2.Enabled = False
        sbbButtonBar_Button2.Name = "sbbButtonBar_B02"
        sbbButtonBar_Button2.SeparatorAfter = False
        sbbButtonBar_Button2.Tag = ""
        sbbButtonBar_Button2.Text = "Exclui"
        sbbButtonBar_Button2.Visible = True
        sbbButtonBar_Button3.AccessKey = "I"
        sbbButtonBar_Button3.CausesValidation = False
        sbbButtonBar_Button3.Default = True
        sbbButtonBar_Button3.Enabled = True
        sbbButtonBar_Button3.Name = "sbbButtonBar_B03"
        sbbButtonBar_Button3.SeparatorAfter = False
        sbbButtonBar_Button3.Tag = ""
        sbbButtonBar_Button3.Text = "Imprime"
        sbbButtonBar_Button3.Visible = True
        sbbButtonBar_Button4.AccessKey = "L"
        sbbButtonBar_Button4.CausesValidation = False
        sbbButtonBar_Button4.Default = True
        sbbButtonBar_Button4.Enabled = True
        sbbButtonBar_Button4.Name = "sbbButtonBar_B04"
        sbbButtonBar_Button4.SeparatorAfter = False
        sbbButtonBar_Button4.Tag = ""
        sbbButtonBar_Button4.Text = "Limpa"
        sbbButtonBar_Button4.Visible = True
        '
        'txtDsNaturezaCredito
        '
        Me.txtDsNaturezaCredito.Caption = "Descrição:"
        Me.txtDsNaturezaCredito.ConsiderNullAsZero = False
        Me.txtDsNaturezaCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsNaturezaCredito.Location = New System.Drawing.Point(8, 68)
        Me.txtDsNaturezaCredito.MaxLength = 100
        Me.txtDsNaturezaCredito.Name = "txtDsNaturezaCredito"
        Me.txtDsNaturezaCredito.Size = New System.Drawing.Size(625, 19)
        Me.txtDsNaturezaCredito.TabIndex = 1
        Me.txtDsNaturezaCredito.Text = ""
        '
        'mskCdNaturezaCredito
        '
        Me.mskCdNaturezaCredito.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskCdNaturezaCredito.Caption = "Código:"
        Me.mskCdNaturezaCredito.ConsiderNullAsZero = False
        Me.mskCdNaturezaCredito.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskCdNaturezaCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNaturezaCredito.HelpButton = True
        Me.mskCdNaturezaCredito.Location = New System.Drawing.Point(24, 44)
        Me.mskCdNaturezaCredito.Mask = "####"
        Me.mskCdNaturezaCredito.Name = "mskCdNaturezaCredito"
        Me.mskCdNaturezaCredito.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskCdNaturezaCredito.Size = New System.Drawing.Size(100, 19)
        Me.mskCdNaturezaCredito.TabIndex = 0
        Me.mskCdNaturezaCredito.Text = ""
        '
        'frmNaturezaCredito
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(639, 166)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(444, 267)
        Me.MaxButton = False
        Me.Name = "frmNaturezaCredito"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tipo de Fornecimento/Natureza do Crédito"
        Me.Visible = False
        Me.Controls.Add(Me.fraNaturezaPadrao)
        Me.fraNaturezaPadrao.Controls.Add(Me.cboIdTipoFornecimento)
        Me.fraNaturezaPadrao.Controls.Add(Me.chkAtualizaNaoInicializados)
        Me.fraNaturezaPadrao.Controls.Add(Me.lblTiFornecimento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtDsNaturezaCredito)
        Me.Controls.Add(Me.mskCdNaturezaCredito)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraNaturezaPadrao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtDsNaturezaCredito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdNaturezaCredito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraNaturezaPadrao As SUControls.SUFrame
    Public WithEvents cboIdTipoFornecimento As SUControls.SUComboBox
    Public WithEvents chkAtualizaNaoInicializados As SUControls.SUCheckBox
    Public WithEvents lblTiFornecimento As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsNaturezaCredito As SUControls.SUMask
    Public WithEvents mskCdNaturezaCredito As SUControls.SUMask
End Class
