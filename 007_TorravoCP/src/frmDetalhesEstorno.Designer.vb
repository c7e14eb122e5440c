<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDetalhesEstorno
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraDescricao = New SUControls.SUFrame()
        Me.chkUtilizarComplHistorico = New SUControls.SUCheckBox()
        Me.mskHistorico = New SUControls.SUMask()
        Me.mskValor = New SUControls.SUMask()
        Me.mskDtMovimento = New SUControls.SUMask()
        Me.txtDsItem = New SUControls.SUMask()
        Me.lblCaracteres = New SUControls.SULabel()
        Me.lblComplHistorico = New SUControls.SULabel()
        Me.lblHistorico = New SUControls.SULabel()
        Me.lblValor = New SUControls.SULabel()
        Me.lblDtMovimento = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraDescricao.SuspendLayout()
        CType(Me.mskHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraDescricao
        '
        Me.fraDescricao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDescricao.Controls.Add(Me.chkUtilizarComplHistorico)
        Me.fraDescricao.Controls.Add(Me.mskHistorico)
        Me.fraDescricao.Controls.Add(Me.mskValor)
        Me.fraDescricao.Controls.Add(Me.mskDtMovimento)
        Me.fraDescricao.Controls.Add(Me.txtDsItem)
        Me.fraDescricao.Controls.Add(Me.lblCaracteres)
        Me.fraDescricao.Controls.Add(Me.lblComplHistorico)
        Me.fraDescricao.Controls.Add(Me.lblHistorico)
        Me.fraDescricao.Controls.Add(Me.lblValor)
        Me.fraDescricao.Controls.Add(Me.lblDtMovimento)
        Me.fraDescricao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDescricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDescricao.Location = New System.Drawing.Point(8, 36)
        Me.fraDescricao.Name = "fraDescricao"
        Me.fraDescricao.Size = New System.Drawing.Size(535, 241)
        Me.fraDescricao.TabIndex = 0
        Me.fraDescricao.TabStop = False
        Me.fraDescricao.Text = "Detalhamento"
        '
        'chkUtilizarComplHistorico
        '
        Me.chkUtilizarComplHistorico.BackColor = System.Drawing.SystemColors.Control
        Me.chkUtilizarComplHistorico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUtilizarComplHistorico.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUtilizarComplHistorico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUtilizarComplHistorico.Location = New System.Drawing.Point(330, 80)
        Me.chkUtilizarComplHistorico.Name = "chkUtilizarComplHistorico"
        Me.chkUtilizarComplHistorico.Size = New System.Drawing.Size(193, 19)
        Me.chkUtilizarComplHistorico.TabIndex = 3
        Me.chkUtilizarComplHistorico.Text = "Copiar histórico no campo abaixo"
        Me.chkUtilizarComplHistorico.UseVisualStyleBackColor = False
        '
        'mskHistorico
        '
        Me.mskHistorico.Alignment = SUControls.SUMaskAlignment.Direita
        Me.mskHistorico.ConsiderNullAsZero = False
        Me.mskHistorico.DataType = SUControls.SUMaskDataType.Texto
        Me.mskHistorico.DescriptionLength = 31
        Me.mskHistorico.DisableCaptionDescription = False
        Me.mskHistorico.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHistorico.HelpButton = True
        Me.mskHistorico.KeyPreview = True
        Me.mskHistorico.Location = New System.Drawing.Point(120, 59)
        Me.mskHistorico.Mask = "###"
        Me.mskHistorico.Name = "mskHistorico"
        Me.mskHistorico.Size = New System.Drawing.Size(403, 21)
        Me.mskHistorico.TabIndex = 2
        '
        'mskValor
        '
        Me.mskValor.Alignment = SUControls.SUMaskAlignment.Direita
        Me.mskValor.ConsiderNullAsZero = False
        Me.mskValor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValor.KeyPreview = True
        Me.mskValor.Location = New System.Drawing.Point(260, 24)
        Me.mskValor.MaxLength = 32767
        Me.mskValor.Name = "mskValor"
        Me.mskValor.Size = New System.Drawing.Size(97, 21)
        Me.mskValor.TabIndex = 1
        Me.mskValor.Tag = "N 13,2"
        '
        'mskDtMovimento
        '
        Me.mskDtMovimento.ConsiderNullAsZero = False
        Me.mskDtMovimento.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtMovimento.Enabled = False
        Me.mskDtMovimento.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMovimento.KeyPreview = True
        Me.mskDtMovimento.Location = New System.Drawing.Point(120, 23)
        Me.mskDtMovimento.Mask = "DD/MM/YYYY"
        Me.mskDtMovimento.Name = "mskDtMovimento"
        Me.mskDtMovimento.Size = New System.Drawing.Size(68, 21)
        Me.mskDtMovimento.TabIndex = 7
        '
        'txtDsItem
        '
        Me.txtDsItem.ConsiderNullAsZero = False
        Me.txtDsItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsItem.KeyPreview = True
        Me.txtDsItem.Location = New System.Drawing.Point(120, 106)
        Me.txtDsItem.MaxLength = 500
        Me.txtDsItem.MultiLine = True
        Me.txtDsItem.Name = "txtDsItem"
        Me.txtDsItem.Size = New System.Drawing.Size(403, 114)
        Me.txtDsItem.TabIndex = 4
        '
        'lblCaracteres
        '
        Me.lblCaracteres.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaracteres.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaracteres.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCaracteres.Location = New System.Drawing.Point(504, 224)
        Me.lblCaracteres.Name = "lblCaracteres"
        Me.lblCaracteres.Size = New System.Drawing.Size(25, 13)
        Me.lblCaracteres.TabIndex = 11
        Me.lblCaracteres.Text = "500"
        Me.lblCaracteres.Visible = False
        '
        'lblComplHistorico
        '
        Me.lblComplHistorico.BackColor = System.Drawing.SystemColors.Control
        Me.lblComplHistorico.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComplHistorico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComplHistorico.Location = New System.Drawing.Point(16, 108)
        Me.lblComplHistorico.Name = "lblComplHistorico"
        Me.lblComplHistorico.Size = New System.Drawing.Size(97, 13)
        Me.lblComplHistorico.TabIndex = 10
        Me.lblComplHistorico.Text = "Compl. Histórico:"
        Me.lblComplHistorico.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHistorico
        '
        Me.lblHistorico.BackColor = System.Drawing.SystemColors.Control
        Me.lblHistorico.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHistorico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHistorico.Location = New System.Drawing.Point(16, 60)
        Me.lblHistorico.Name = "lblHistorico"
        Me.lblHistorico.Size = New System.Drawing.Size(97, 13)
        Me.lblHistorico.TabIndex = 9
        Me.lblHistorico.Text = "Histórico:"
        Me.lblHistorico.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValor
        '
        Me.lblValor.BackColor = System.Drawing.SystemColors.Control
        Me.lblValor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValor.Location = New System.Drawing.Point(216, 25)
        Me.lblValor.Name = "lblValor"
        Me.lblValor.Size = New System.Drawing.Size(40, 13)
        Me.lblValor.TabIndex = 8
        Me.lblValor.Text = "Valor:"
        '
        'lblDtMovimento
        '
        Me.lblDtMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtMovimento.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtMovimento.Location = New System.Drawing.Point(16, 25)
        Me.lblDtMovimento.Name = "lblDtMovimento"
        Me.lblDtMovimento.Size = New System.Drawing.Size(104, 13)
        Me.lblDtMovimento.TabIndex = 6
        Me.lblDtMovimento.Text = "Data de Movimento:"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(551, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'frmDetalhesEstorno
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(551, 284)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDescricao)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.Name = "frmDetalhesEstorno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Descrição"
        Me.fraDescricao.ResumeLayout(False)
        CType(Me.mskHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraDescricao As SUControls.SUFrame
    Public WithEvents chkUtilizarComplHistorico As SUControls.SUCheckBox
    Public WithEvents mskHistorico As SUControls.SUMask
    Public WithEvents mskValor As SUControls.SUMask
    Public WithEvents mskDtMovimento As SUControls.SUMask
    Public WithEvents txtDsItem As SUControls.SUMask
    Public WithEvents lblCaracteres As SUControls.SULabel
    Public WithEvents lblComplHistorico As SUControls.SULabel
    Public WithEvents lblHistorico As SUControls.SULabel
    Public WithEvents lblValor As SUControls.SULabel
    Public WithEvents lblDtMovimento As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
