<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQtdadeMensal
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQtdadeMensal))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.chkEndereco = New SUControls.SUCheckBox
        Me.mskDtRefDesconto = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgEmpresa = New SUControls.SUGrid
        CType(Me.mskDtRefDesconto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkEndereco
        '
        Me.chkEndereco.BackColor = System.Drawing.SystemColors.Control
        Me.chkEndereco.Checked = True
        Me.chkEndereco.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEndereco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEndereco.Location = New System.Drawing.Point(164, 72)
        Me.chkEndereco.Name = "chkEndereco"
        Me.chkEndereco.Size = New System.Drawing.Size(248, 18)
        Me.chkEndereco.TabIndex = 3
        Me.chkEndereco.Text = "I&mpressão do endereço"
        Me.chkEndereco.UseVisualStyleBackColor = False
        '
        'mskDtRefDesconto
        '
        Me.mskDtRefDesconto.Caption = "Data Referência do Desconto:"
        Me.mskDtRefDesconto.ConsiderNullAsZero = False
        Me.mskDtRefDesconto.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtRefDesconto.Enabled = False
        Me.mskDtRefDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRefDesconto.HelpContextID = 11285
        Me.mskDtRefDesconto.KeyPreview = True
        Me.mskDtRefDesconto.Location = New System.Drawing.Point(8, 43)
        Me.mskDtRefDesconto.Mask = "MM/YYYY"
        Me.mskDtRefDesconto.Name = "mskDtRefDesconto"
        Me.mskDtRefDesconto.Scrollbars = SUControls.SUMaskScrollbars.none
        Me.mskDtRefDesconto.Size = New System.Drawing.Size(220, 20)
        Me.mskDtRefDesconto.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(477, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'trgEmpresa
        '
        Me.trgEmpresa.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgEmpresa.AutoRedraw = True
        Me.trgEmpresa.Editable = True
        Me.trgEmpresa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEmpresa.HelpContextID = 11320
        Me.trgEmpresa.KeyPreview = True
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.ssAlignRightTop
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.ssInteger
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Empresa"
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.LeaveIfZero = True
        SuGridColumn5.Length = 3
        SuGridColumn5.Mask = "##0"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 8
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.ssAlignLeftTop
        SuGridColumn6.Length = 1
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 26
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.ssAlignRightTop
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.ssInteger
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Linha"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.ssAlignLeftTop
        SuGridColumn7.Length = 3
        SuGridColumn7.Mask = "##0"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 6
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.ssAlignLeftTop
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.ssAlignLeftTop
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 20
        SuGridColumn8.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        Me.trgEmpresa.Layouts.Add(SuGridLayout1)
        Me.trgEmpresa.LineInsertType = SUControls.SUGridLineInsertType.sbLineInsertAtBottom
        Me.trgEmpresa.Location = New System.Drawing.Point(5, 104)
        Me.trgEmpresa.Name = "trgEmpresa"
        Me.trgEmpresa.RemoveEmptyRowOnExit = True
        Me.trgEmpresa.Size = New System.Drawing.Size(466, 106)
        Me.trgEmpresa.TabIndex = 2
        '
        'frmQtdadeMensal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(477, 219)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkEndereco)
        Me.Controls.Add(Me.mskDtRefDesconto)
        Me.Controls.Add(Me.trgEmpresa)
        Me.HelpContextID = 11310
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(149, 147)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmQtdadeMensal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Listagem Quantidade Vales Mensal"
        CType(Me.mskDtRefDesconto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkEndereco As SUControls.SUCheckBox
    Public WithEvents mskDtRefDesconto As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgEmpresa As SUControls.SUGrid
End Class
