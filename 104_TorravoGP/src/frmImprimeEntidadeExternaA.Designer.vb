<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImprimeEntidadeExternaA
    Inherits frmBase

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.optVerba = New SUControls.SUOptionButton()
        Me.optPagto = New SUControls.SUOptionButton()
        Me.mskCdEntidade = New SUControls.SUMask()
        Me.mskcdVerba = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskdtAte = New SUControls.SUMask()
        Me.ChkFilial = New SUControls.SUCheckBox()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optCpf = New SUControls.SUOptionButton()
        Me.optCnpj = New SUControls.SUOptionButton()
        Me.chkParticipaSefip = New SUControls.SUCheckBox()
        Me.ChkProdutoRural = New SUControls.SUCheckBox()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraInformar.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(505, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'optVerba
        '
        Me.optVerba.BackColor = System.Drawing.SystemColors.Control
        Me.optVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optVerba.Text = "Por &Verba"
        Me.optVerba.Location = New System.Drawing.Point(12, 48)
        Me.optVerba.Name = "optVerba"
        Me.optVerba.Size = New System.Drawing.Size(160, 18)
        Me.optVerba.TabIndex = 0
        '
        'optPagto
        '
        Me.optPagto.BackColor = System.Drawing.SystemColors.Control
        Me.optPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPagto.Text = "Por &Pagamento"
        Me.optPagto.Location = New System.Drawing.Point(200, 48)
        Me.optPagto.Name = "optPagto"
        Me.optPagto.Size = New System.Drawing.Size(160, 18)
        Me.optPagto.TabIndex = 1
        '
        'mskCdEntidade
        '
        Me.mskCdEntidade.Caption = "Entidade:"
        Me.mskCdEntidade.ConsiderNullAsZero = False
        Me.mskCdEntidade.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskCdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEntidade.HelpButton = True
        Me.mskCdEntidade.KeyPreview = True
        Me.mskCdEntidade.Mask = "####"
        Me.mskCdEntidade.Location = New System.Drawing.Point(12, 74)
        Me.mskCdEntidade.Name = "mskCdEntidade"
        Me.mskCdEntidade.Size = New System.Drawing.Size(480, 20)
        Me.mskCdEntidade.TabIndex = 2
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Caption = "Verba:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Mask = "####"
        Me.mskcdVerba.Location = New System.Drawing.Point(12, 98)
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Size = New System.Drawing.Size(480, 20)
        Me.mskcdVerba.TabIndex = 3
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Período de:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Mask = "##/##/####"
        Me.mskDtDe.Location = New System.Drawing.Point(12, 122)
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Size = New System.Drawing.Size(200, 20)
        Me.mskDtDe.TabIndex = 4
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Mask = "##/##/####"
        Me.mskdtAte.Location = New System.Drawing.Point(230, 122)
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Size = New System.Drawing.Size(160, 20)
        Me.mskdtAte.TabIndex = 5
        '
        'ChkFilial
        '
        Me.ChkFilial.BackColor = System.Drawing.SystemColors.Control
        Me.ChkFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkFilial.Text = "Separar por &Filial"
        Me.ChkFilial.Location = New System.Drawing.Point(12, 148)
        Me.ChkFilial.Name = "ChkFilial"
        Me.ChkFilial.Size = New System.Drawing.Size(300, 18)
        Me.ChkFilial.TabIndex = 6
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.Text = "Informar"
        Me.fraInformar.Location = New System.Drawing.Point(12, 172)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(480, 70)
        Me.fraInformar.TabIndex = 7
        '
        'optCpf
        '
        Me.optCpf.BackColor = System.Drawing.SystemColors.Control
        Me.optCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCpf.Text = "CP&F"
        Me.optCpf.Location = New System.Drawing.Point(12, 20)
        Me.optCpf.Name = "optCpf"
        Me.optCpf.Size = New System.Drawing.Size(100, 18)
        Me.optCpf.TabIndex = 0
        '
        'optCnpj
        '
        Me.optCnpj.BackColor = System.Drawing.SystemColors.Control
        Me.optCnpj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCnpj.Text = "C&NPJ"
        Me.optCnpj.Location = New System.Drawing.Point(130, 20)
        Me.optCnpj.Name = "optCnpj"
        Me.optCnpj.Size = New System.Drawing.Size(100, 18)
        Me.optCnpj.TabIndex = 1
        '
        'chkParticipaSefip
        '
        Me.chkParticipaSefip.BackColor = System.Drawing.SystemColors.Control
        Me.chkParticipaSefip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkParticipaSefip.Text = "Participa da &SEFIP"
        Me.chkParticipaSefip.Location = New System.Drawing.Point(12, 44)
        Me.chkParticipaSefip.Name = "chkParticipaSefip"
        Me.chkParticipaSefip.Size = New System.Drawing.Size(200, 18)
        Me.chkParticipaSefip.TabIndex = 2
        '
        'ChkProdutoRural
        '
        Me.ChkProdutoRural.BackColor = System.Drawing.SystemColors.Control
        Me.ChkProdutoRural.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkProdutoRural.Text = "Produtor &Rural"
        Me.ChkProdutoRural.Location = New System.Drawing.Point(230, 44)
        Me.ChkProdutoRural.Name = "ChkProdutoRural"
        Me.ChkProdutoRural.Size = New System.Drawing.Size(200, 18)
        Me.ChkProdutoRural.TabIndex = 3
        '
        'frmImprimeEntidadeExternaA
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(505, 252)
        Me.Controls.Add(Me.optVerba)
        Me.Controls.Add(Me.optPagto)
        Me.Controls.Add(Me.mskCdEntidade)
        Me.Controls.Add(Me.mskcdVerba)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.ChkFilial)
        Me.Controls.Add(Me.fraInformar)
        Me.fraInformar.Controls.Add(Me.optCpf)
        Me.fraInformar.Controls.Add(Me.optCnpj)
        Me.fraInformar.Controls.Add(Me.chkParticipaSefip)
        Me.fraInformar.Controls.Add(Me.ChkProdutoRural)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImprimeEntidadeExternaA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relatório de Terceiros Importados do CP"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraInformar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents optVerba As SUControls.SUOptionButton
    Public WithEvents optPagto As SUControls.SUOptionButton
    Public WithEvents mskCdEntidade As SUControls.SUMask
    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents ChkFilial As SUControls.SUCheckBox
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optCpf As SUControls.SUOptionButton
    Public WithEvents optCnpj As SUControls.SUOptionButton
    Public WithEvents chkParticipaSefip As SUControls.SUCheckBox
    Public WithEvents ChkProdutoRural As SUControls.SUCheckBox
End Class
