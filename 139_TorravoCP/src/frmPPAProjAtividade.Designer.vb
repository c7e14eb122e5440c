<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPAProjAtividade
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
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPAProjAtividade))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.frameVersao = New SUControls.SUFrameNoBorder
        Me.mskNrVersao = New SUControls.SUMask
        Me.lblStatus = New SUControls.SULabel
        Me.frameOutros = New SUControls.SUFrameNoBorder
        Me.cboTabela = New SUControls.SUComboBox
        Me.mskcdPrograma = New SUControls.SUMask
        Me.Label2 = New SUControls.SULabel
        Me.lbldsPrograma = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskcdChavePrimaria = New SUControls.SUMask
        Me.frameVersao.SuspendLayout()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frameOutros.SuspendLayout()
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdChavePrimaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frameVersao
        '
        Me.frameVersao.BackColor = System.Drawing.SystemColors.Control
        Me.frameVersao.Controls.Add(Me.mskNrVersao)
        Me.frameVersao.Controls.Add(Me.lblStatus)
        Me.frameVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameVersao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameVersao.Location = New System.Drawing.Point(1, 36)
        Me.frameVersao.Name = "frameVersao"
        Me.frameVersao.Size = New System.Drawing.Size(426, 33)
        Me.frameVersao.TabIndex = 0
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskNrVersao.Caption = "Nº da Versão:"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.HelpButton = True
        Me.mskNrVersao.KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(8, 8)
        Me.mskNrVersao.Mask = "####"
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(128, 20)
        Me.mskNrVersao.TabIndex = 0
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(139, 11)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(280, 17)
        Me.lblStatus.TabIndex = 8
        '
        'frameOutros
        '
        Me.frameOutros.BackColor = System.Drawing.SystemColors.Control
        Me.frameOutros.Controls.Add(Me.cboTabela)
        Me.frameOutros.Controls.Add(Me.mskcdPrograma)
        Me.frameOutros.Controls.Add(Me.Label2)
        Me.frameOutros.Controls.Add(Me.lbldsPrograma)
        Me.frameOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameOutros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameOutros.Location = New System.Drawing.Point(1, 72)
        Me.frameOutros.Name = "frameOutros"
        Me.frameOutros.Size = New System.Drawing.Size(426, 49)
        Me.frameOutros.TabIndex = 1
        '
        'cboTabela
        '
        Me.cboTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabela.Location = New System.Drawing.Point(83, 0)
        Me.cboTabela.Name = "cboTabela"
        Me.cboTabela.Size = New System.Drawing.Size(289, 21)
        Me.cboTabela.Sorted = True
        Me.cboTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTabela.TabIndex = 1
        '
        'mskcdPrograma
        '
        Me.mskcdPrograma.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdPrograma.Caption = "Programa:"
        Me.mskcdPrograma.ConsiderNullAsZero = False
        Me.mskcdPrograma.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.mskcdPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPrograma.HelpButton = True
        Me.mskcdPrograma.KeyPreview = True
        Me.mskcdPrograma.Location = New System.Drawing.Point(27, 24)
        Me.mskcdPrograma.Mask = "####0"
        Me.mskcdPrograma.Name = "mskcdPrograma"
        Me.mskcdPrograma.Size = New System.Drawing.Size(125, 20)
        Me.mskcdPrograma.TabIndex = 3
        Me.mskcdPrograma.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(28, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Tabela:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsPrograma
        '
        Me.lbldsPrograma.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsPrograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsPrograma.Location = New System.Drawing.Point(160, 27)
        Me.lbldsPrograma.Name = "lbldsPrograma"
        Me.lbldsPrograma.Size = New System.Drawing.Size(260, 13)
        Me.lbldsPrograma.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(430, 31)
        Me.sbbButtonBar.TabIndex = 2
        '
        'mskcdChavePrimaria
        '
        Me.mskcdChavePrimaria.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdChavePrimaria.ConsiderNullAsZero = False
        Me.mskcdChavePrimaria.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.mskcdChavePrimaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdChavePrimaria.HelpButton = True
        Me.mskcdChavePrimaria.KeyPreview = True
        Me.mskcdChavePrimaria.Location = New System.Drawing.Point(836, 64)
        Me.mskcdChavePrimaria.Mask = "####"
        Me.mskcdChavePrimaria.Name = "mskcdChavePrimaria"
        Me.mskcdChavePrimaria.Size = New System.Drawing.Size(52, 20)
        Me.mskcdChavePrimaria.TabIndex = 9
        Me.mskcdChavePrimaria.Visible = False
        '
        'frmPPAProjAtividade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(430, 124)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frameVersao)
        Me.Controls.Add(Me.frameOutros)
        Me.Controls.Add(Me.mskcdChavePrimaria)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(339, 423)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPAProjAtividade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação de Tabelas do PPA"
        Me.frameVersao.ResumeLayout(False)
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frameOutros.ResumeLayout(False)
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdChavePrimaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frameVersao As SUControls.SUFrameNoBorder
    Public WithEvents mskNrVersao As SUControls.SUMask
    Public WithEvents lblStatus As SUControls.SULabel
    Public WithEvents frameOutros As SUControls.SUFrameNoBorder
    Public WithEvents cboTabela As SUControls.SUComboBox
    Public WithEvents mskcdPrograma As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lbldsPrograma As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdChavePrimaria As SUControls.SUMask
End Class
