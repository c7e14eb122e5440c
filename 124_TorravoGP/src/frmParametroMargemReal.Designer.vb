<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmParametroMargemReal
    Inherits Torravo.GP.frmBase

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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cboOpcDesc = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdVerbaMarReal = New SUControls.SUMask()
        Me.trgGrade = New SUControls.SUGrid()
        Me.Label10 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaMarReal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboOpcDesc
        '
        Me.cboOpcDesc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpcDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOpcDesc.HelpContextID = 50030
        Me.cboOpcDesc.Location = New System.Drawing.Point(124, 76)
        Me.cboOpcDesc.Name = "cboOpcDesc"
        Me.cboOpcDesc.Size = New System.Drawing.Size(137, 21)
        Me.cboOpcDesc.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboOpcDesc.TabIndex = 1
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
        SUButtonBarButton4.AccessKey = "I"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(675, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'mskcdVerbaMarReal
        '
        Me.mskcdVerbaMarReal.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerbaMarReal.Caption = "Verba de Margem Real:"
        Me.mskcdVerbaMarReal.ConsiderNullAsZero = False
        Me.mskcdVerbaMarReal.DataType = SUControls.SUMaskDataType.Decimal
        Me.mskcdVerbaMarReal.DescriptionLength = 35
        Me.mskcdVerbaMarReal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaMarReal.HelpButton = True
        Me.mskcdVerbaMarReal.KeyPreview = True
        Me.mskcdVerbaMarReal.Location = New System.Drawing.Point(4, 52)
        Me.mskcdVerbaMarReal.Mask = "###0"
        Me.mskcdVerbaMarReal.Name = "mskcdVerbaMarReal"
        Me.mskcdVerbaMarReal.Scrollbars = SUControls.SUMaskScrollbars.BothHorizontalOnly
        Me.mskcdVerbaMarReal.Size = New System.Drawing.Size(567, 20)
        Me.mskcdVerbaMarReal.TabIndex = 0
        '
        'trgGrade
        '
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.BackColor = System.Drawing.Color.White
        Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.Header = "Verbas de Desconto"
        Me.trgGrade.KeyPreview = True
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Decimal
        SUGridColumn1.Editable = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = SUControls.SUGridColumnVLStyle.Simple
        SUGridColumn1.Width = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgGrade.Layouts.Add(SUGridLayout1)
        Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.AtTheEnd
        Me.trgGrade.Location = New System.Drawing.Point(4, 104)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightCellOnly
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(665, 337)
        Me.trgGrade.TabIndex = 2
        Me.trgGrade.Tag = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(16, 78)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Opção de Desconto:"
        '
        'frmParametroMargemReal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(675, 451)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboOpcDesc)
        Me.Controls.Add(Me.mskcdVerbaMarReal)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.Label10)
        Me.HelpContextID = 912000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(354, 221)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametroMargemReal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização de Verba de Margem Real"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaMarReal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboOpcDesc As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdVerbaMarReal As SUControls.SUMask
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents Label10 As SUControls.SULabel
End Class
