Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLANVILIXParametrizacaoparcelasxVerbas
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Column3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Layout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim Column4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Column5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Column6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Column7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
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
        Column1.Alignment = SUControls.SUGridAlignment.Roght
        Column1.DataType = SUControls.SUGridColumnDataType.dtNumeric
        Column1.Editable = True
        Column1.Header = "Verba"
        Column1.HelpButton = True
        Column1.LeaveIfEmpty = True
        Column1.LeaveIfZero = True
        Column1.Length = Nothing
        Column1.Mask = "####"
        Column1.Required = True
        Column1.Scrollbar = SUControls.SUGridScrollBar.sbHorizontal
        Column1.VListStyle = SUControls.SUGridColumnVLine.vlVariable
        Column1.Width = 8
        Column1.ZeroIsValid = False
        Column2.Alignment = SUControls.SUGridAlignment.Left
        Column2.Header = "Descrição"
        Column2.HeaderAlign = SUControls.SUGridAlignment.Left
        Column2.Length = 20
        Column2.Scrollbar = SUControls.SUGridScrollBar.sbHorizontal
        Column2.VListStyle = SUControls.SUGridColumnVLine.vlVariable
        Column2.Width = 28
        Column2.ZeroIsValid = False
        Column3.Editable = True
        Column3.Header = "Operação"
        Column3.Mask = "&&&&&"
        Column3.Required = True
        Column3.Scrollbar = SUControls.SUGridScrollBar.sbHorizontal
        Column3.VListStyle = SUControls.SUGridColumnVLine.vlVariable
        Column3.Width = 9
        Column3.ZeroIsValid = False
        Layout1.Columns.Add(Column1)
        Layout1.Columns.Add(Column2)
        Layout1.Columns.Add(Column3)
        Me.trgVerba.Layouts.Add(Layout1)
        Me.trgVerba.Location = New System.Drawing.Point(400, 80)
        Me.trgVerba.Name = "trgVerba"
        Me.trgVerba.Size = New System.Drawing.Size(289, 247)
        Me.trgVerba.TabIndex = 2
        Me.trgVerba.UserLayout = False
        '
        'trgParcelas
        '
        Me.trgParcelas.AutoRedraw = True
        Me.trgParcelas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgParcelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParcelas.Header = "Parcelas"
        Me.trgParcelas.KeyPreview = True
        Column4.Alignment = SUControls.SUGridAlignment.Roght
        Column4.DataType = SUControls.SUGridColumnDataType.dtNumeric
        Column4.Header = "Código"
        Column4.Length = Nothing
        Column4.Mask = "####"
        Column4.Scrollbar = SUControls.SUGridScrollBar.sbHorizontal
        Column4.VListStyle = SUControls.SUGridColumnVLine.vlVariable
        Column4.Width = 8
        Column4.ZeroIsValid = False
        Column5.Alignment = SUControls.SUGridAlignment.Left
        Column5.Header = "Título"
        Column5.HeaderAlign = SUControls.SUGridAlignment.Left
        Column5.Length = 20
        Column5.Scrollbar = SUControls.SUGridScrollBar.sbHorizontal
        Column5.VListStyle = SUControls.SUGridColumnVLine.vlVariable
        Column5.Width = 17
        Column5.ZeroIsValid = False
        Column6.Alignment = SUControls.SUGridAlignment.Left
        Column6.Header = "Descrição"
        Column6.HeaderAlign = SUControls.SUGridAlignment.Left
        Column6.Length = 25
        Column6.Scrollbar = SUControls.SUGridScrollBar.sbHorizontal
        Column6.VListStyle = SUControls.SUGridColumnVLine.vlVariable
        Column6.Width = 25
        Column6.ZeroIsValid = False
        Column7.Alignment = SUControls.SUGridAlignment.Left
        Column7.Header = "Categoria"
        Column7.HeaderAlign = SUControls.SUGridAlignment.Left
        Column7.Mask = "&&&&&"
        Column7.Scrollbar = SUControls.SUGridScrollBar.sbHorizontal
        Column7.VListStyle = SUControls.SUGridColumnVLine.vlVariable
        Column7.Width = 10
        Column7.ZeroIsValid = False
        Layout2.Columns.Add(Column4)
        Layout2.Columns.Add(Column5)
        Layout2.Columns.Add(Column6)
        Layout2.Columns.Add(Column7)
        Me.trgParcelas.Layouts.Add(Layout2)
        Me.trgParcelas.Location = New System.Drawing.Point(8, 80)
        Me.trgParcelas.Name = "trgParcelas"
        Me.trgParcelas.Size = New System.Drawing.Size(377, 247)
        Me.trgParcelas.TabIndex = 1
        Me.trgParcelas.UserLayout = False
        '
        'txtInicioValidade
        '
        Me.txtInicioValidade.Caption = "Início de Validade:"
        Me.txtInicioValidade.ConsiderNullAsZero = False
        Me.txtInicioValidade.DataType = SUControls.SUMaskDataType.sutDate
        Me.txtInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInicioValidade.HelpButton = True
        Me.txtInicioValidade.KeyPreview = True
        Me.txtInicioValidade.Location = New System.Drawing.Point(16, 48)
        Me.txtInicioValidade.Mask = "MM/YYYY"
        Me.txtInicioValidade.Name = "txtInicioValidade"
        Me.txtInicioValidade.Size = New System.Drawing.Size(181, 20)
        Me.txtInicioValidade.TabIndex = 0
        Me.txtInicioValidade.Version = SUControls.SUMaskButton.DataBase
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(697, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'frmLANVILIXParametrizacaoparcelasxVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(697, 336)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVerba)
        Me.Controls.Add(Me.trgParcelas)
        Me.Controls.Add(Me.txtInicioValidade)
        Me.HelpContextID = 810000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(122, 85)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLANVILIXParametrizacaoparcelasxVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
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
