<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLibDescFolhaVerbas
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Call InitializeComponent
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim UltraGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim UltraGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim UltraGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim UltraGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim UltraGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cboOrigemValorConsignado = New SUControls.SUComboBox
        Me.txtVerbaLimiteCredito = New SUControls.SUMask
        Me.txtCdVerbaSalarioBase = New SUControls.SUMask
        Me.tgrVerba = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label1 = New SUControls.SULabel
        CType(Me.txtVerbaLimiteCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdVerbaSalarioBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboOrigemValorConsignado
        '
        Me.cboOrigemValorConsignado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOrigemValorConsignado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOrigemValorConsignado.Location = New System.Drawing.Point(175, 99)
        Me.cboOrigemValorConsignado.Name = "cboOrigemValorConsignado"
        Me.cboOrigemValorConsignado.Size = New System.Drawing.Size(211, 21)
        Me.cboOrigemValorConsignado.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboOrigemValorConsignado.TabIndex = 2
        '
        'txtVerbaLimiteCredito
        '
        Me.txtVerbaLimiteCredito.Alignment = SUControls.SUMaskAlignment.Left_
        Me.txtVerbaLimiteCredito.Caption = "Verba com o Percentual do Limite:"
        Me.txtVerbaLimiteCredito.ConsiderNullAsZero = False
        Me.txtVerbaLimiteCredito.DataType = SUControls.SUMaskDataType.Int
        Me.txtVerbaLimiteCredito.DescriptionLength = 30
        Me.txtVerbaLimiteCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVerbaLimiteCredito.HelpButton = True
        Me.txtVerbaLimiteCredito.KeyPreview = True
        Me.txtVerbaLimiteCredito.Location = New System.Drawing.Point(3, 70)
        Me.txtVerbaLimiteCredito.Mask = "###0"
        Me.txtVerbaLimiteCredito.Name = "txtVerbaLimiteCredito"
        Me.txtVerbaLimiteCredito.Size = New System.Drawing.Size(569, 20)
        Me.txtVerbaLimiteCredito.TabIndex = 1
        '
        'txtCdVerbaSalarioBase
        '
        Me.txtCdVerbaSalarioBase.Alignment = SUControls.SUMaskAlignment.Left_
        Me.txtCdVerbaSalarioBase.Caption = "Verba do Salário Base:"
        Me.txtCdVerbaSalarioBase.ConsiderNullAsZero = False
        Me.txtCdVerbaSalarioBase.DataType = SUControls.SUMaskDataType.Int
        Me.txtCdVerbaSalarioBase.DescriptionLength = 30
        Me.txtCdVerbaSalarioBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdVerbaSalarioBase.HelpButton = True
        Me.txtCdVerbaSalarioBase.KeyPreview = True
        Me.txtCdVerbaSalarioBase.Location = New System.Drawing.Point(59, 44)
        Me.txtCdVerbaSalarioBase.Mask = "###0"
        Me.txtCdVerbaSalarioBase.Name = "txtCdVerbaSalarioBase"
        Me.txtCdVerbaSalarioBase.Size = New System.Drawing.Size(513, 20)
        Me.txtCdVerbaSalarioBase.TabIndex = 0
        '
        'tgrVerba
        '
        Me.tgrVerba.AutoRedraw = True
        Me.tgrVerba.Editable = True
        Me.tgrVerba.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrVerba.KeyPreview = True
        UltraGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        UltraGridColumn1.DataType = SUControls.SUGridColumnDataType.Int
        UltraGridColumn1.Editable = True
        UltraGridColumn1.Field = "cdVerba"
        UltraGridColumn1.Header = "Verba"
        UltraGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        UltraGridColumn1.LeaveIfEmpty = True
        UltraGridColumn1.LeaveIfZero = True
        UltraGridColumn1.Length = 0
        UltraGridColumn1.Mask = "####"
        UltraGridColumn1.Required = True
        UltraGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Both
        UltraGridVListItem1.Data = "N"
        UltraGridVListItem1.Text = "A"
        UltraGridVListItem2.Data = "O"
        UltraGridVListItem2.Text = "O"
        UltraGridVListItem3.Data = "S"
        UltraGridVListItem3.Text = "S"
        UltraGridColumn1.VList.Add(UltraGridVListItem1)
        UltraGridColumn1.VList.Add(UltraGridVListItem2)
        UltraGridColumn1.VList.Add(UltraGridVListItem3)
        UltraGridColumn1.VListDefault = 1
        UltraGridColumn1.VListStyle = SUControls.SUGridVListStyle.Label_
        UltraGridColumn1.Width = 12
        UltraGridColumn1.ZeroIsValid = False
        UltraGridColumn2.Alignment = SUControls.SUGridAlignment.Left_
        UltraGridColumn2.Field = "dsVerba"
        UltraGridColumn2.Header = "Descrição"
        UltraGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left_
        UltraGridColumn2.Length = 0
        UltraGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Both
        UltraGridVListItem4.Data = "A"
        UltraGridVListItem4.Text = "A"
        UltraGridColumn2.VList.Add(UltraGridVListItem4)
        UltraGridColumn2.VListDefault = 1
        UltraGridColumn2.VListStyle = SUControls.SUGridVListStyle.Label_
        UltraGridColumn2.Width = 46
        UltraGridColumn2.ZeroIsValid = False
        UltraGridLayout1.Columns.Add(UltraGridColumn1)
        UltraGridLayout1.Columns.Add(UltraGridColumn2)
        Me.tgrVerba.Layouts.Add(UltraGridLayout1)
        Me.tgrVerba.LineInsertType = SUControls.SUGridLineInsertType.onGoDown
        Me.tgrVerba.Location = New System.Drawing.Point(12, 132)
        Me.tgrVerba.Name = "tgrVerba"
        Me.tgrVerba.Size = New System.Drawing.Size(583, 196)
        Me.tgrVerba.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(599, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(30, 103)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(151, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Origem do Valor Consignado:"
        '
        'frmLibDescFolhaVerbas
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(599, 336)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboOrigemValorConsignado)
        Me.Controls.Add(Me.txtVerbaLimiteCredito)
        Me.Controls.Add(Me.txtCdVerbaSalarioBase)
        Me.Controls.Add(Me.tgrVerba)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 344000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(185, 209)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLibDescFolhaVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas da Reserva"
        CType(Me.txtVerbaLimiteCredito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdVerbaSalarioBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboOrigemValorConsignado As SUControls.SUComboBox
    Public WithEvents txtVerbaLimiteCredito As SUControls.SUMask
    Public WithEvents txtCdVerbaSalarioBase As SUControls.SUMask
    Public WithEvents tgrVerba As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
End Class
