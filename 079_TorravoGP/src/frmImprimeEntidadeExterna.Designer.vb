<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImprimeEntidadeExterna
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImprimeEntidadeExterna))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.ChkProdutoRural = New SUControls.SUCheckBox()
        Me.ChkFilial = New SUControls.SUCheckBox()
        Me.chkParticipaSefip = New SUControls.SUCheckBox()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optCnpj = New SUControls.SUOptionButton()
        Me.optCpf = New SUControls.SUOptionButton()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskdtAte = New SUControls.SUMask()
        Me.optVerba = New SUControls.SUOptionButton()
        Me.optPagto = New SUControls.SUOptionButton()
        Me.mskcdVerba = New SUControls.SUMask()
        Me.mskCdEntidade = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsVerba = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.fraInformar.SuspendLayout()
        DirectCast(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.mskCdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChkProdutoRural
        '
        Me.ChkProdutoRural.BackColor = System.Drawing.SystemColors.Control
        Me.ChkProdutoRural.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkProdutoRural.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkProdutoRural.HelpContextID = 453060
        Me.ChkProdutoRural.Location = New System.Drawing.Point(110, 234)
        Me.ChkProdutoRural.Name = "ChkProdutoRural"
        Me.ChkProdutoRural.Size = New System.Drawing.Size(207, 18)
        Me.ChkProdutoRural.TabIndex = 15
        Me.ChkProdutoRural.Text = "Somente Produtor &Rural"
        Me.ChkProdutoRural.UseVisualStyleBackColor = False
        '
        'ChkFilial
        '
        Me.ChkFilial.BackColor = System.Drawing.SystemColors.Control
        Me.ChkFilial.Enabled = False
        Me.ChkFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkFilial.HelpContextID = 453050
        Me.ChkFilial.Location = New System.Drawing.Point(383, 214)
        Me.ChkFilial.Name = "ChkFilial"
        Me.ChkFilial.Size = New System.Drawing.Size(133, 18)
        Me.ChkFilial.TabIndex = 14
        Me.ChkFilial.Text = "&Quebra por Filial"
        Me.ChkFilial.UseVisualStyleBackColor = False
        '
        'chkParticipaSefip
        '
        Me.chkParticipaSefip.BackColor = System.Drawing.SystemColors.Control
        Me.chkParticipaSefip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkParticipaSefip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkParticipaSefip.HelpContextID = 453040
        Me.chkParticipaSefip.Location = New System.Drawing.Point(110, 213)
        Me.chkParticipaSefip.Name = "chkParticipaSefip"
        Me.chkParticipaSefip.Size = New System.Drawing.Size(257, 18)
        Me.chkParticipaSefip.TabIndex = 13
        Me.chkParticipaSefip.Text = "Somente as entidades que participam do S&EFIP"
        Me.chkParticipaSefip.UseVisualStyleBackColor = False
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optCnpj)
        Me.fraInformar.Controls.Add(Me.optCpf)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(112, 143)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(333, 37)
        Me.fraInformar.TabIndex = 4
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Tipo de Inscrição:"
        '
        'optCnpj
        '
        Me.optCnpj.BackColor = System.Drawing.SystemColors.Control
        Me.optCnpj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCnpj.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCnpj.HelpContextID = 453020
        Me.optCnpj.Location = New System.Drawing.Point(200, 16)
        Me.optCnpj.Name = "optCnpj"
        Me.optCnpj.Size = New System.Drawing.Size(83, 18)
        Me.optCnpj.TabIndex = 5
        Me.optCnpj.Text = "C&NPJ"
        Me.optCnpj.UseVisualStyleBackColor = False
        '
        'optCpf
        '
        Me.optCpf.BackColor = System.Drawing.SystemColors.Control
        Me.optCpf.Checked = True
        Me.optCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCpf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCpf.HelpContextID = 453020
        Me.optCpf.Location = New System.Drawing.Point(72, 16)
        Me.optCpf.Name = "optCpf"
        Me.optCpf.Size = New System.Drawing.Size(89, 18)
        Me.optCpf.TabIndex = 4
        Me.optCpf.TabStop = True
        Me.optCpf.Text = "&CPF"
        Me.optCpf.UseVisualStyleBackColor = False
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.SUDateTime
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpContextID = 453030
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(112, 187)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtDe.Size = New System.Drawing.Size(119, 20)
        Me.mskDtDe.TabIndex = 6
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.SUDateTime
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpContextID = 453020
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(311, 187)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtAte.Size = New System.Drawing.Size(95, 20)
        Me.mskdtAte.TabIndex = 7
        '
        'optVerba
        '
        Me.optVerba.BackColor = System.Drawing.SystemColors.Control
        Me.optVerba.Checked = True
        Me.optVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVerba.HelpContextID = 453010
        Me.optVerba.Location = New System.Drawing.Point(64, 52)
        Me.optVerba.Name = "optVerba"
        Me.optVerba.Size = New System.Drawing.Size(255, 18)
        Me.optVerba.TabIndex = 0
        Me.optVerba.TabStop = True
        Me.optVerba.Text = "&Verba por Entidade"
        Me.optVerba.UseVisualStyleBackColor = False
        '
        'optPagto
        '
        Me.optPagto.BackColor = System.Drawing.SystemColors.Control
        Me.optPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPagto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPagto.HelpContextID = 453010
        Me.optPagto.Location = New System.Drawing.Point(64, 124)
        Me.optPagto.Name = "optPagto"
        Me.optPagto.Size = New System.Drawing.Size(259, 18)
        Me.optPagto.TabIndex = 3
        Me.optPagto.Text = "&Pagamentos do Contribuinte Individual"
        Me.optPagto.UseVisualStyleBackColor = False
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Alignment = SUControls.SUMaskAlignment.BottomLeft
        Me.mskcdVerba.Caption = "Verba:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskcdVerba.Enabled = False
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpContextID = 139530
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(120, 101)
        Me.mskcdVerba.Mask = "####"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba.Size = New System.Drawing.Size(82, 20)
        Me.mskcdVerba.TabIndex = 2
        '
        'mskCdEntidade
        '
        Me.mskCdEntidade.Alignment = SUControls.SUMaskAlignment.BottomLeft
        Me.mskCdEntidade.Caption = "Entidade:"
        Me.mskCdEntidade.ConsiderNullAsZero = False
        Me.mskCdEntidade.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskCdEntidade.DescriptionLength = 30
        Me.mskCdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEntidade.HelpButton = True
        Me.mskCdEntidade.HelpContextID = 139530
        Me.mskCdEntidade.KeyPreview = True
        Me.mskCdEntidade.Location = New System.Drawing.Point(104, 73)
        Me.mskCdEntidade.Mask = "####0"
        Me.mskCdEntidade.Name = "mskCdEntidade"
        Me.mskCdEntidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdEntidade.Size = New System.Drawing.Size(455, 20)
        Me.mskCdEntidade.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "S"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Seleciona"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(622, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'lbldsVerba
        '
        Me.lbldsVerba.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsVerba.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsVerba.Location = New System.Drawing.Point(207, 103)
        Me.lbldsVerba.Name = "lbldsVerba"
        Me.lbldsVerba.Size = New System.Drawing.Size(373, 17)
        Me.lbldsVerba.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 11
        '
        'frmImprimeEntidadeExterna
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(622, 254)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ChkProdutoRural)
        Me.Controls.Add(Me.ChkFilial)
        Me.Controls.Add(Me.chkParticipaSefip)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.optVerba)
        Me.Controls.Add(Me.optPagto)
        Me.Controls.Add(Me.mskcdVerba)
        Me.Controls.Add(Me.mskCdEntidade)
        Me.Controls.Add(Me.lbldsVerba)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 453000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(291, 532)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImprimeEntidadeExterna"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Movimento Entidade Externa"
        Me.fraInformar.ResumeLayout(False)
        DirectCast(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.mskCdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkProdutoRural As SUControls.SUCheckBox
    Public WithEvents ChkFilial As SUControls.SUCheckBox
    Public WithEvents chkParticipaSefip As SUControls.SUCheckBox
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optCnpj As SUControls.SUOptionButton
    Public WithEvents optCpf As SUControls.SUOptionButton
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents optVerba As SUControls.SUOptionButton
    Public WithEvents optPagto As SUControls.SUOptionButton
    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents mskCdEntidade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsVerba As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
End Class
