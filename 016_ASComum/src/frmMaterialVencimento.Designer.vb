<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaterialVencimento
    Inherits SUControls.SUForm

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Dim C1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim C2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim C3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim C4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim C5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim C6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim B1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim B2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaterialVencimento))
        Me.Text1 = New SUControls.SUTextBox()
        Me.txtTotalMaterial = New SUControls.SUMask()
        Me.trgMaterial = New SUControls.SUGrid()
        Me.txtTipo = New SUControls.SUMask()
        Me.txtsldQuantidade = New SUControls.SUMask()
        Me.mskdtValidade = New SUControls.SUMask()
        Me.mskLote = New SUControls.SUMask()
        Me.txtqtdeMaterial = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblTipo = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lbldtMovimento = New SUControls.SULabel()
        Me.lbldaMaterial = New SUControls.SULabel()
        Me.mskdtFabricacao = New SUControls.SUMask()
        Me.lblTotQuantidade = New SUControls.SULabel()
        CType(Me.txtTotalMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtsldQuantidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqtdeMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFabricacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Text1
        '
        Me.Text1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.Location = New System.Drawing.Point(172, 408)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(143, 20)
        Me.Text1.TabIndex = 4
        Me.Text1.Text = "Controle de Foco"
        '
        'txtTotalMaterial
        '
        Me.txtTotalMaterial.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtTotalMaterial.Caption = "Total da Entrada:"
        Me.txtTotalMaterial.ConsiderNullAsZero = False
        Me.txtTotalMaterial.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtTotalMaterial.Enabled = False
        Me.txtTotalMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalMaterial.HelpContextID = 200
        Me.txtTotalMaterial.KeyPreview = True
        Me.txtTotalMaterial.Location = New System.Drawing.Point(444, 111)
        Me.txtTotalMaterial.Mask = "##########0,00"
        Me.txtTotalMaterial.Name = "txtTotalMaterial"
        Me.txtTotalMaterial.Size = New System.Drawing.Size(221, 20)
        Me.txtTotalMaterial.TabIndex = 9
        Me.txtTotalMaterial.Tag = ""
        Me.txtTotalMaterial.ThousandDelimiter = True
        '
        'trgMaterial
        '
        Me.trgMaterial.AutoRedraw = True
        Me.trgMaterial.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMaterial.KeyPreview = True
        C2.Alignment = CType(0, SUControls.SUGridAlignment)
        C2.Header = "Lote"
        C2.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        C2.Length = 10
        C2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        C2.VListStyle = 0
        C2.Width = 40
        C2.ZeroIsValid = False
        C3.Alignment = CType(0, SUControls.SUGridAlignment)
        C3.Header = "Data de Fabricação"
        C3.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        C3.Length = 22
        C3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        C3.VListStyle = 0
        C3.Width = 16
        C3.ZeroIsValid = False
        C4.Alignment = CType(0, SUControls.SUGridAlignment)
        C4.Header = "Data de Validade"
        C4.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        C4.Length = 17
        C4.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        C4.VListStyle = 0
        C4.ZeroIsValid = False
        C5.Alignment = CType(1, SUControls.SUGridAlignment)
        C5.Header = "Quantidade"
        C5.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        C5.Length = 15
        C5.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        C5.VListStyle = 0
        C5.ZeroIsValid = False
        C6.Alignment = CType(1, SUControls.SUGridAlignment)
        C6.Header = "Saldo"
        C6.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        C6.Length = 0
        C6.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        C6.VListStyle = 0
        C6.ZeroIsValid = False
        C1.Columns.Add(C2)
        C1.Columns.Add(C3)
        C1.Columns.Add(C4)
        C1.Columns.Add(C5)
        C1.Columns.Add(C6)
        Me.trgMaterial.Layouts.Add(C1)
        Me.trgMaterial.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgMaterial.Location = New System.Drawing.Point(8, 135)
        Me.trgMaterial.Name = "trgMaterial"
        Me.trgMaterial.RemoveEmptyRowOnExit = True
        Me.trgMaterial.Size = New System.Drawing.Size(657, 196)
        Me.trgMaterial.TabIndex = 5
        '
        'txtTipo
        '
        Me.txtTipo.ConsiderNullAsZero = False
        Me.txtTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipo.KeyPreview = True
        Me.txtTipo.Location = New System.Drawing.Point(544, 62)
        Me.txtTipo.MaxLength = 32767
        Me.txtTipo.Name = "txtTipo"
        Me.txtTipo.Size = New System.Drawing.Size(121, 20)
        Me.txtTipo.TabIndex = 7
        Me.txtTipo.Text = "Entrada/Saida"
        Me.txtTipo.Visible = False
        '
        'txtsldQuantidade
        '
        Me.txtsldQuantidade.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtsldQuantidade.Caption = "Saldo:"
        Me.txtsldQuantidade.ConsiderNullAsZero = False
        Me.txtsldQuantidade.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtsldQuantidade.Enabled = False
        Me.txtsldQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsldQuantidade.HelpContextID = 200
        Me.txtsldQuantidade.KeyPreview = True
        Me.txtsldQuantidade.Location = New System.Drawing.Point(496, 86)
        Me.txtsldQuantidade.Mask = "##########0,00"
        Me.txtsldQuantidade.Name = "txtsldQuantidade"
        Me.txtsldQuantidade.Size = New System.Drawing.Size(169, 20)
        Me.txtsldQuantidade.TabIndex = 8
        Me.txtsldQuantidade.Tag = ""
        Me.txtsldQuantidade.ThousandDelimiter = True
        '
        'mskdtValidade
        '
        Me.mskdtValidade.Caption = "Data de Validade:"
        Me.mskdtValidade.ConsiderNullAsZero = False
        Me.mskdtValidade.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtValidade.HelpContextID = 2
        Me.mskdtValidade.KeyPreview = True
        Me.mskdtValidade.Location = New System.Drawing.Point(6, 86)
        Me.mskdtValidade.Mask = "DD/MM/YYYY"
        Me.mskdtValidade.Name = "mskdtValidade"
        Me.mskdtValidade.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtValidade.Size = New System.Drawing.Size(180, 20)
        Me.mskdtValidade.TabIndex = 1
        '
        'mskLote
        '
        Me.mskLote.Caption = "Lote:"
        Me.mskLote.ConsiderNullAsZero = False
        Me.mskLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLote.HelpButton = True
        Me.mskLote.HelpContextID = 1
        Me.mskLote.KeyPreview = True
        Me.mskLote.Location = New System.Drawing.Point(70, 62)
        Me.mskLote.Mask = "&&&&&&&&&&&&&&&&&&&&"
        Me.mskLote.MaxLength = 32767
        Me.mskLote.Name = "mskLote"
        Me.mskLote.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskLote.Size = New System.Drawing.Size(279, 20)
        Me.mskLote.TabIndex = 0
        '
        'txtqtdeMaterial
        '
        Me.txtqtdeMaterial.Caption = "Quantidade:"
        Me.txtqtdeMaterial.ConsiderNullAsZero = False
        Me.txtqtdeMaterial.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtqtdeMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqtdeMaterial.HelpContextID = 4
        Me.txtqtdeMaterial.KeyPreview = True
        Me.txtqtdeMaterial.Location = New System.Drawing.Point(34, 110)
        Me.txtqtdeMaterial.Mask = "#######0,00"
        Me.txtqtdeMaterial.Name = "txtqtdeMaterial"
        Me.txtqtdeMaterial.Size = New System.Drawing.Size(153, 20)
        Me.txtqtdeMaterial.TabIndex = 3
        Me.txtqtdeMaterial.Tag = ""
        Me.txtqtdeMaterial.ThousandDelimiter = True
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        B1.AccessKey = "G"
        B1.[Default] = True
        B1.Enabled = False
        B1.Text = "Grava"
        B2.AccessKey = "L"
        B2.CausesValidation = False
        B2.[Default] = True
        B2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(B1)
        Me.sbbButtonBar.Buttons.Add(B2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(672, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'lblTipo
        '
        Me.lblTipo.AutoSize = True
        Me.lblTipo.BackColor = System.Drawing.Color.White
        Me.lblTipo.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipo.Location = New System.Drawing.Point(6, 64)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.Size = New System.Drawing.Size(32, 13)
        Me.lblTipo.TabIndex = 10
        Me.lblTipo.Text = "TIPO"
        Me.lblTipo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTipo.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(242, 339)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Quantidade Digitada:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtMovimento
        '
        Me.lbldtMovimento.AutoSize = True
        Me.lbldtMovimento.BackColor = System.Drawing.Color.White
        Me.lbldtMovimento.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lbldtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtMovimento.Location = New System.Drawing.Point(16, 399)
        Me.lbldtMovimento.Name = "lbldtMovimento"
        Me.lbldtMovimento.Size = New System.Drawing.Size(115, 20)
        Me.lbldtMovimento.TabIndex = 13
        Me.lbldtMovimento.Text = "lbldtMovimento"
        Me.lbldtMovimento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldaMaterial
        '
        Me.lbldaMaterial.BackColor = System.Drawing.Color.Blue
        Me.lbldaMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldaMaterial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldaMaterial.Location = New System.Drawing.Point(6, 43)
        Me.lbldaMaterial.Name = "lbldaMaterial"
        Me.lbldaMaterial.Size = New System.Drawing.Size(398, 13)
        Me.lbldaMaterial.TabIndex = 11
        Me.lbldaMaterial.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'mskdtFabricacao
        '
        Me.mskdtFabricacao.Caption = "Data de Fabricação:"
        Me.mskdtFabricacao.ConsiderNullAsZero = False
        Me.mskdtFabricacao.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtFabricacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFabricacao.HelpContextID = 2
        Me.mskdtFabricacao.KeyPreview = True
        Me.mskdtFabricacao.Location = New System.Drawing.Point(247, 85)
        Me.mskdtFabricacao.Mask = "DD/MM/YYYY"
        Me.mskdtFabricacao.Name = "mskdtFabricacao"
        Me.mskdtFabricacao.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtFabricacao.Size = New System.Drawing.Size(192, 20)
        Me.mskdtFabricacao.TabIndex = 2
        '
        'lblTotQuantidade
        '
        Me.lblTotQuantidade.BackColor = System.Drawing.Color.White
        Me.lblTotQuantidade.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblTotQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotQuantidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotQuantidade.Location = New System.Drawing.Point(355, 339)
        Me.lblTotQuantidade.Name = "lblTotQuantidade"
        Me.lblTotQuantidade.Size = New System.Drawing.Size(185, 13)
        Me.lblTotQuantidade.TabIndex = 15
        Me.lblTotQuantidade.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMaterialVencimento
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(672, 364)
        Me.Controls.Add(Me.lblTotQuantidade)
        Me.Controls.Add(Me.mskdtFabricacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.txtTotalMaterial)
        Me.Controls.Add(Me.trgMaterial)
        Me.Controls.Add(Me.txtTipo)
        Me.Controls.Add(Me.txtsldQuantidade)
        Me.Controls.Add(Me.mskdtValidade)
        Me.Controls.Add(Me.mskLote)
        Me.Controls.Add(Me.txtqtdeMaterial)
        Me.Controls.Add(Me.lblTipo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbldtMovimento)
        Me.Controls.Add(Me.lbldaMaterial)
        Me.HelpContextID = 8
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(148, 140)
        Me.MaxButton = False
        Me.Name = "frmMaterialVencimento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Digitação do Vencimento dos Materiais"
        CType(Me.txtTotalMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTipo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtsldQuantidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqtdeMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFabricacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Text1 As SUControls.SUTextBox
    Public WithEvents txtTotalMaterial As SUControls.SUMask
    Public WithEvents trgMaterial As SUControls.SUGrid
    Public trgMaterial_L01 As SUControls.SUGridLayout
    Public trgMaterial_L01C01 As SUControls.SUGridColumn
    Public trgMaterial_L01C02 As SUControls.SUGridColumn
    Public trgMaterial_L01C03 As SUControls.SUGridColumn
    Public trgMaterial_L01C04 As SUControls.SUGridColumn
    Public WithEvents txtTipo As SUControls.SUMask
    Public WithEvents txtsldQuantidade As SUControls.SUMask
    Public WithEvents mskdtValidade As SUControls.SUMask
    Public WithEvents mskLote As SUControls.SUMask
    Public WithEvents txtqtdeMaterial As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents sbbButtonBar_B01 As SUControls.SUButtonBarButton
    Public WithEvents sbbButtonBar_B02 As SUControls.SUButtonBarButton
    Public WithEvents lblTipo As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lbldtMovimento As SUControls.SULabel
    Public WithEvents lbldaMaterial As SUControls.SULabel
    Public WithEvents mskdtFabricacao As SUControls.SUMask
    Public WithEvents lblTotQuantidade As SUControls.SULabel
#End Region
    
End Class
