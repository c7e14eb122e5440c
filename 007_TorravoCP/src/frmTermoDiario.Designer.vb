<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTermoDiario
#Region "Windows Form Designer generated code "
    'UPGRADE_WARNING: Form overrides dispose to clean up component list. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents cboSituacao As SUControls.SUComboBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents fraTermoEncerramento As SUControls.SUFrame
    Public WithEvents txtTermoEncerramento As SUControls.SUMask
    Public WithEvents fraTermoAbertura As SUControls.SUFrame
    Public WithEvents txtTermoAbertura As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdBusca As SUControls.SUFocusButton
    Public WithEvents mskdtVigencia As SUControls.SUMask
    Public WithEvents lblSituacao As SUControls.SULabel
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTermoDiario))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cboSituacao = New SUControls.SUComboBox
        Me.Frame3D1 = New SUControls.SUFrame
        Me.Label7 = New SUControls.SULabel
        Me.Label6 = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.Label4 = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.fraTermoEncerramento = New SUControls.SUFrame
        Me.txtTermoEncerramento = New SUControls.SUMask
        Me.fraTermoAbertura = New SUControls.SUFrame
        Me.txtTermoAbertura = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.cmdBusca = New SUControls.SUFocusButton
        Me.mskdtVigencia = New SUControls.SUMask
        Me.lblSituacao = New SUControls.SULabel
        Me.Frame3D1.SuspendLayout()
        Me.fraTermoEncerramento.SuspendLayout()
        CType(Me.txtTermoEncerramento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTermoAbertura.SuspendLayout()
        CType(Me.txtTermoAbertura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskdtVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboSituacao
        '
        Me.cboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacao.Location = New System.Drawing.Point(259, 48)
        Me.cboSituacao.Name = "cboSituacao"
        Me.cboSituacao.Size = New System.Drawing.Size(111, 21)
        Me.cboSituacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSituacao.TabIndex = 1
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(12, 77)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(337, 77)
        Me.Frame3D1.TabIndex = 12
        Me.Frame3D1.Text = "Campos Variáveis"
        '
        'Label7
        '
        Me.Label7.AutoSize = False
        Me.Label7.BackColor = VBLibrary.VB6Support.FromOleColor6(65280)
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(164, 44)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(161, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "@7 - CNPJ"
        '
        'Label6
        '
        Me.Label6.AutoSize = False
        Me.Label6.BackColor = VBLibrary.VB6Support.FromOleColor6(65280)
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(164, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(161, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "@6 - Endereço da Entidade"
        '
        'Label5
        '
        Me.Label5.AutoSize = False
        Me.Label5.BackColor = VBLibrary.VB6Support.FromOleColor6(65280)
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(164, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(161, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "@5 - Nome da Entidade"
        '
        'Label4
        '
        Me.Label4.AutoSize = False
        Me.Label4.BackColor = VBLibrary.VB6Support.FromOleColor6(65280)
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(137, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "@2 - Número do Livro"
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = VBLibrary.VB6Support.FromOleColor6(65280)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(137, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "@4 - Folha Final"
        '
        'Label2
        '
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = VBLibrary.VB6Support.FromOleColor6(65280)
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(137, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "@3 - Folha Inicial"
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = VBLibrary.VB6Support.FromOleColor6(65280)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "@1 - Número de Folhas"
        '
        'fraTermoEncerramento
        '
        Me.fraTermoEncerramento.BackColor = System.Drawing.SystemColors.Control
        Me.fraTermoEncerramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTermoEncerramento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTermoEncerramento.Location = New System.Drawing.Point(12, 265)
        Me.fraTermoEncerramento.Name = "fraTermoEncerramento"
        Me.fraTermoEncerramento.Size = New System.Drawing.Size(501, 97)
        Me.fraTermoEncerramento.TabIndex = 4
        Me.fraTermoEncerramento.Text = "Termo de Encerramento"
        '
        'txtTermoEncerramento
        '
        Me.txtTermoEncerramento.ConsiderNullAsZero = False
        Me.txtTermoEncerramento.ConsiderNumberAsString = True
        Me.txtTermoEncerramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTermoEncerramento.Location = New System.Drawing.Point(12, 20)
        Me.txtTermoEncerramento.MaxLength = 1000
        Me.txtTermoEncerramento.MultiLine = True
        Me.txtTermoEncerramento.Name = "txtTermoEncerramento"
        Me.txtTermoEncerramento.Size = New System.Drawing.Size(473, 65)
        Me.txtTermoEncerramento.TabIndex = 4
        Me.txtTermoEncerramento.Text = ""
        '
        'fraTermoAbertura
        '
        Me.fraTermoAbertura.BackColor = System.Drawing.SystemColors.Control
        Me.fraTermoAbertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTermoAbertura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTermoAbertura.Location = New System.Drawing.Point(12, 161)
        Me.fraTermoAbertura.Name = "fraTermoAbertura"
        Me.fraTermoAbertura.Size = New System.Drawing.Size(501, 97)
        Me.fraTermoAbertura.TabIndex = 2
        Me.fraTermoAbertura.Text = "Termo de Abertura"
        '
        'txtTermoAbertura
        '
        Me.txtTermoAbertura.ConsiderNullAsZero = False
        Me.txtTermoAbertura.ConsiderNumberAsString = True
        Me.txtTermoAbertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTermoAbertura.Location = New System.Drawing.Point(12, 20)
        Me.txtTermoAbertura.MaxLength = 1000
        Me.txtTermoAbertura.MultiLine = True
        Me.txtTermoAbertura.Name = "txtTermoAbertura"
        Me.txtTermoAbertura.Size = New System.Drawing.Size(473, 65)
        Me.txtTermoAbertura.TabIndex = 2
        Me.txtTermoAbertura.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(526, 39)
        Me.sbbButtonBar.TabIndex = 8
        sbbButtonBar_B01.AccessKey = "G"
        sbbButtonBar_B01.CausesValidation = True
        sbbButtonBar_B01.Default = True
        sbbButtonBar_B01.Enabled = True
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Grava"
        sbbButtonBar_B01.Visible = True
        sbbButtonBar_B02.AccessKey = "L"
        sbbButtonBar_B02.CausesValidation = False
        sbbButtonBar_B02.Default = True
        sbbButtonBar_B02.Enabled = True
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Limpa"
        sbbButtonBar_B02.Visible = True
        '
        'cmdBusca
        '
        Me.ToolTip1.SetToolTip(Me.cmdBusca, "Vigências do Termo de Abertura e Encerramento")
        Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBusca.Location = New System.Drawing.Point(175, 48)
        Me.cmdBusca.Name = "cmdBusca"
        Me.cmdBusca.Picture = CType(resources.GetObject("cmdBusca.Picture"), System.Drawing.Image)
        Me.cmdBusca.Size = New System.Drawing.Size(19, 19)
        Me.cmdBusca.TabIndex = 15
        Me.cmdBusca.TabStop = False
        '
        'mskdtVigencia
        '
        Me.mskdtVigencia.Caption = "A partir de:"
        Me.mskdtVigencia.ConsiderNullAsZero = False
        Me.mskdtVigencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtVigencia.HelpButton = True
        Me.mskdtVigencia.Location = New System.Drawing.Point(14, 48)
        Me.mskdtVigencia.Mask = "DD/MM/YYYY"
        Me.mskdtVigencia.Name = "mskdtVigencia"
        Me.mskdtVigencia.Size = New System.Drawing.Size(161, 19)
        Me.mskdtVigencia.TabIndex = 0
        Me.mskdtVigencia.Text = ""
        Me.mskdtVigencia.Version = SUControls.SUMaskButton.Version1
        '
        'lblSituacao
        '
        Me.lblSituacao.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblSituacao.AutoSize = False
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(202, 52)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(49, 13)
        Me.lblSituacao.TabIndex = 16
        Me.lblSituacao.Text = "Situação:"
        '
        'frmTermoDiario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(526, 375)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(12, 72)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmTermoDiario"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Termos de Abertura e Encerramento do Diário Geral"
        Me.Controls.Add(Me.cboSituacao)
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.Label7)
        Me.Frame3D1.Controls.Add(Me.Label6)
        Me.Frame3D1.Controls.Add(Me.Label5)
        Me.Frame3D1.Controls.Add(Me.Label4)
        Me.Frame3D1.Controls.Add(Me.Label3)
        Me.Frame3D1.Controls.Add(Me.Label2)
        Me.Frame3D1.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.fraTermoEncerramento)
        Me.fraTermoEncerramento.Controls.Add(Me.txtTermoEncerramento)
        Me.Controls.Add(Me.fraTermoAbertura)
        Me.fraTermoAbertura.Controls.Add(Me.txtTermoAbertura)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdBusca)
        Me.Controls.Add(Me.mskdtVigencia)
        Me.Controls.Add(Me.lblSituacao)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D1.ResumeLayout(False)
        Me.fraTermoEncerramento.ResumeLayout(False)
        CType(Me.txtTermoEncerramento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTermoAbertura.ResumeLayout(False)
        CType(Me.txtTermoAbertura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskdtVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
