<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCadastroParcelas
    Inherits Torravo.GP.frmBase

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
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtInicioValidade = New SUControls.SUMask()
        Me.trgParcelas = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgParcelas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtInicioValidade
        '
        Me.mskDtInicioValidade.Caption = "Início de Validade:"
        Me.mskDtInicioValidade.ConsiderNullAsZero = False
        Me.mskDtInicioValidade.DataType = SUControls.SUMaskDataType.MaskDate
        Me.mskDtInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioValidade.HelpButton = True
        Me.mskDtInicioValidade.KeyPreview = True
        Me.mskDtInicioValidade.Location = New System.Drawing.Point(12, 56)
        Me.mskDtInicioValidade.Mask = "MM/YYYY"
        Me.mskDtInicioValidade.Name = "mskDtInicioValidade"
        Me.mskDtInicioValidade.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtInicioValidade.Size = New System.Drawing.Size(185, 20)
        Me.mskDtInicioValidade.TabIndex = 0
        Me.mskDtInicioValidade.Version = SUControls.SUMaskButton.NovaVersao
        '
        'trgParcelas
        '
        Me.trgParcelas.AutoRedraw = True
        Me.trgParcelas.Editable = True
        Me.trgParcelas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgParcelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParcelas.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Centro
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Inteiro
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Código"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.ValidateWithClick = True
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.Sem
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Esquerdo
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Título"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Esquerdo
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 20
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.Sem
        SUGridColumn2.Width = 20
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Esquerdo
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Esquerdo
        SUGridColumn3.Length = 25
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.Sem
        SUGridColumn3.Width = 50
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Esquerdo
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Categoria"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Esquerdo
        SUGridColumn5.Length = 20
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.Sem
        SUGridColumn5.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn1)
        SUGridLayout5.Columns.Add(SUGridColumn2)
        SUGridLayout5.Columns.Add(SUGridColumn3)
        SUGridLayout5.Columns.Add(SUGridColumn5)
        Me.trgParcelas.Layouts.Add(SUGridLayout5)
        Me.trgParcelas.LineInsertType = SUControls.SUGridLineInsertType.Baixo
        Me.trgParcelas.Location = New System.Drawing.Point(14, 80)
        Me.trgParcelas.Name = "trgParcelas"
        Me.trgParcelas.RemoveEmptyRowOnExit = True
        Me.trgParcelas.Size = New System.Drawing.Size(604, 322)
        Me.trgParcelas.TabIndex = 1
        Me.trgParcelas.Tag = "5"
        Me.trgParcelas.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(634, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmCadastroParcelas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(634, 418)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtInicioValidade)
        Me.Controls.Add(Me.trgParcelas)
        Me.HelpContextID = 798000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(269, 192)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCadastroParcelas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastro de Parcelas"
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgParcelas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskDtInicioValidade As SUControls.SUMask
    Public WithEvents trgParcelas As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
