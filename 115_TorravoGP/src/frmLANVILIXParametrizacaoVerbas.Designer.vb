<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANVILIXParametrizacaoVerbas
    Inherits GP.frmBase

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
        Dim LinguagemSUGrid5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim LinguagemSUGrid6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgVerba = New SUControls.SUGrid()
        Me.trgParcelas = New SUControls.SUGrid()
        Me.txtInicioValidade = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgParcelas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInicioValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgVerba
        '
        Me.trgVerba.AutoRedraw = True
        Me.trgVerba.Editable = True
        Me.trgVerba.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerba.Header = "Verba do GP"
        Me.trgVerba.KeyPreview = True
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "Verba"
        SUGridColumn13.HelpButton = True
        SUGridColumn13.LeaveIfEmpty = True
        SUGridColumn13.LeaveIfZero = True
        SUGridColumn13.Mask = "&&&&&"
        SUGridColumn13.Required = True
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.suGSNone
        SUGridColumn13.VListStyle = False
        SUGridColumn13.Width = 8
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn14.Header = "Descrição"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn14.Mask = "&&&&&"
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.suGSNone
        SUGridColumn14.VListStyle = False
        SUGridColumn14.Width = 28
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Operação"
        SUGridColumn15.Mask = "&&&&&"
        SUGridColumn15.Required = True
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.suGSNone
        SUGridColumn15.VListStyle = False
        SUGridColumn15.Width = 9
        SUGridColumn15.ZeroIsValid = False
        LinguagemSUGrid5.Columns.Add(SUGridColumn13)
        LinguagemSUGrid5.Columns.Add(SUGridColumn14)
        LinguagemSUGrid5.Columns.Add(SUGridColumn15)
        Me.trgVerba.Layouts.Add(LinguagemSUGrid5)
        Me.trgVerba.Location = New System.Drawing.Point(400, 80)
        Me.trgVerba.Name = "trgVerba"
        Me.trgVerba.Size = New System.Drawing.Size(289, 247)
        Me.trgVerba.TabIndex = 3
        Me.trgVerba.UserLayout = False
        '
        'trgParcelas
        '
        Me.trgParcelas.AutoRedraw = True
        Me.trgParcelas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgParcelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParcelas.Header = "Parcelas"
        Me.trgParcelas.KeyPreview = True
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn16.Header = "Código"
        SUGridColumn16.Mask = "&&&&&"
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.suGSNone
        SUGridColumn16.VListStyle = False
        SUGridColumn16.Width = 8
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn17.Header = "Título"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn17.Mask = "&&&&&"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.suGSNone
        SUGridColumn17.VListStyle = False
        SUGridColumn17.Width = 12
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn18.Header = "Descrição"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn18.Mask = "&&&&&"
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.suGSNone
        SUGridColumn18.VListStyle = False
        SUGridColumn18.Width = 30
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn19.Header = "Categoria"
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn19.Mask = "&&&&&"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.suGSNone
        SUGridColumn19.VListStyle = False
        SUGridColumn19.Width = 10
        SUGridColumn19.ZeroIsValid = False
        LinguagemSUGrid6.Columns.Add(SUGridColumn16)
        LinguagemSUGrid6.Columns.Add(SUGridColumn17)
        LinguagemSUGrid6.Columns.Add(SUGridColumn18)
        LinguagemSUGrid6.Columns.Add(SUGridColumn19)
        Me.trgParcelas.Layouts.Add(LinguagemSUGrid6)
        Me.trgParcelas.Location = New System.Drawing.Point(8, 80)
        Me.trgParcelas.Name = "trgParcelas"
        Me.trgParcelas.Size = New System.Drawing.Size(377, 247)
        Me.trgParcelas.TabIndex = 2
        Me.trgParcelas.UserLayout = False
        '
        'txtInicioValidade
        '
        Me.txtInicioValidade.Caption = "Início de Validade:"
        Me.txtInicioValidade.ConsiderNullAsZero = False
        Me.txtInicioValidade.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.txtInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInicioValidade.HelpButton = True
        Me.txtInicioValidade.KeyPreview = True
        Me.txtInicioValidade.Location = New System.Drawing.Point(16, 48)
        Me.txtInicioValidade.Mask = "MM/YYYY"
        Me.txtInicioValidade.Name = "txtInicioValidade"
        Me.txtInicioValidade.Size = New System.Drawing.Size(181, 20)
        Me.txtInicioValidade.TabIndex = 1
        Me.txtInicioValidade.Version = SUControls.SUMaskButton.suButtonCombo
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(69)
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(697, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmLANVILIXParametrizacaoVerbas
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(697, 336)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVerba)
        Me.Controls.Add(Me.trgParcelas)
        Me.Controls.Add(Me.txtInicioValidade)
        Me.KeyPreview = True
        Me.Name = "frmLANVILIXParametrizacaoVerbas"
        Me.Text = "Parametrização de Parcelas x Verbas"
        CType(Me.trgVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgParcelas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInicioValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents trgVerba As SUControls.SUGrid
    Public WithEvents trgParcelas As SUControls.SUGrid
    Public WithEvents txtInicioValidade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
