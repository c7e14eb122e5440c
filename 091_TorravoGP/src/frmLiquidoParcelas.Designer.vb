<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLiquidoParcelas
    Inherits Torravo.GP.frmBase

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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton12 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTipoParcela = New SUControls.SUComboBox()
        Me.txtcdParcela = New SUControls.SUMask()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.cboSqHabilitacao = New SUControls.SUComboBox()
        Me.mskDataRef = New SUControls.SUMask()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.trgIntervalo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label_000 = New SUControls.SULabel()
        Me.Label_001 = New SUControls.SULabel()
        Me.Label_013 = New SUControls.SULabel()
        CType(Me.txtcdParcela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataRef, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.trgIntervalo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoParcela
        '
        Me.cboTipoParcela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoParcela.Location = New System.Drawing.Point(108, 145)
        Me.cboTipoParcela.Name = "cboTipoParcela"
        Me.cboTipoParcela.Size = New System.Drawing.Size(145, 21)
        Me.cboTipoParcela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoParcela.TabIndex = 5
        '
        'txtcdParcela
        '
        Me.txtcdParcela.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtcdParcela.Caption = "Critério:"
        Me.txtcdParcela.ConsiderNullAsZero = False
        Me.txtcdParcela.DataType = SUControls.SUMaskDataType.Number
        Me.txtcdParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdParcela.HelpButton = True
        Me.txtcdParcela.KeyPreview = True
        Me.txtcdParcela.Location = New System.Drawing.Point(64, 120)
        Me.txtcdParcela.Mask = "##0"
        Me.txtcdParcela.Name = "txtcdParcela"
        Me.txtcdParcela.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.txtcdParcela.Size = New System.Drawing.Size(101, 20)
        Me.txtcdParcela.TabIndex = 4
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(108, 66)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(200, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoCalculo.TabIndex = 2
        '
        'cboSqHabilitacao
        '
        Me.cboSqHabilitacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqHabilitacao.Location = New System.Drawing.Point(108, 93)
        Me.cboSqHabilitacao.Name = "cboSqHabilitacao"
        Me.cboSqHabilitacao.Size = New System.Drawing.Size(38, 21)
        Me.cboSqHabilitacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSqHabilitacao.TabIndex = 3
        '
        'mskDataRef
        '
        Me.mskDataRef.Caption = "Data de Referência:"
        Me.mskDataRef.ConsiderNullAsZero = False
        Me.mskDataRef.DataType = SUControls.SUMaskDataType.DateMonthYear
        Me.mskDataRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataRef.HelpButton = True
        Me.mskDataRef.KeyPreview = True
        Me.mskDataRef.Location = New System.Drawing.Point(4, 41)
        Me.mskDataRef.Mask = "MM/YYYY"
        Me.mskDataRef.Name = "mskDataRef"
        Me.mskDataRef.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskDataRef.Size = New System.Drawing.Size(189, 20)
        Me.mskDataRef.TabIndex = 0
        Me.mskDataRef.Version = SUControls.SUMaskButton.Faixa
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.trgIntervalo)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(6, 172)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(501, 137)
        Me.Frame3D1.TabIndex = 6
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Intervalos"
        '
        'trgIntervalo
        '
        Me.trgIntervalo.AutoRedraw = True
        Me.trgIntervalo.Editable = True
        Me.trgIntervalo.FillStyle = 0
        Me.trgIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgIntervalo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.Header = "Valor De"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 22
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Valor Até"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "#########0.00"
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn2.ThousandDelimiter = True
        SUGridVListItem1.Data = "N 9,2"
        SUGridVListItem1.Text = ""
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 22
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Parâmetro"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "#########0.00"
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn3.ThousandDelimiter = True
        SUGridVListItem2.Data = "N 15,2"
        SUGridVListItem2.Text = "A"
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgIntervalo.Layouts.Add(SUGridLayout1)
        Me.trgIntervalo.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgIntervalo.Location = New System.Drawing.Point(5, 17)
        Me.trgIntervalo.Name = "trgIntervalo"
        Me.trgIntervalo.RemoveEmptyRowOnExit = True
        Me.trgIntervalo.Size = New System.Drawing.Size(489, 106)
        Me.trgIntervalo.TabIndex = 6
        Me.trgIntervalo.Tag = "menuLiquidoFaixas"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton9.AccessKey = "G"
        SUButtonBarButton9.Default = True
        SUButtonBarButton9.Enabled = False
        SUButtonBarButton9.Text = "Grava"
        SUButtonBarButton10.AccessKey = "E"
        SUButtonBarButton10.CausesValidation = False
        SUButtonBarButton10.Default = True
        SUButtonBarButton10.Enabled = False
        SUButtonBarButton10.Text = "Exclui"
        SUButtonBarButton11.AccessKey = "I"
        SUButtonBarButton11.Default = True
        SUButtonBarButton11.Text = "Imprime"
        SUButtonBarButton12.AccessKey = "L"
        SUButtonBarButton12.CausesValidation = False
        SUButtonBarButton12.Default = True
        SUButtonBarButton12.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton10)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton11)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton12)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(512, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'Label_000
        '
        Me.Label_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_000.Location = New System.Drawing.Point(60, 149)
        Me.Label_000.Name = "Label_000"
        Me.Label_000.Size = New System.Drawing.Size(47, 13)
        Me.Label_000.TabIndex = 8
        Me.Label_000.Text = "Tipo:"
        Me.Label_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(17, 70)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(90, 13)
        Me.Label_001.TabIndex = 9
        Me.Label_001.Text = "Tipo de Cálculo:"
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_013
        '
        Me.Label_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label_013.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_013.Location = New System.Drawing.Point(72, 98)
        Me.Label_013.Name = "Label_013"
        Me.Label_013.Size = New System.Drawing.Size(35, 13)
        Me.Label_013.TabIndex = 10
        Me.Label_013.Text = "Sq.:"
        Me.Label_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmLiquidoParcelas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(512, 317)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoParcela)
        Me.Controls.Add(Me.txtcdParcela)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.cboSqHabilitacao)
        Me.Controls.Add(Me.mskDataRef)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.Label_000)
        Me.Controls.Add(Me.Label_001)
        Me.Controls.Add(Me.Label_013)
        Me.HelpContextID = 177000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(340, 325)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLiquidoParcelas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Critério para Parcelamento"
        CType(Me.txtcdParcela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataRef, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.trgIntervalo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboTipoParcela As SUControls.SUComboBox
    Public WithEvents txtcdParcela As SUControls.SUMask
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents cboSqHabilitacao As SUControls.SUComboBox
    Public WithEvents mskDataRef As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgIntervalo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label_000 As SUControls.SULabel
    Public WithEvents Label_001 As SUControls.SULabel
    Public WithEvents Label_013 As SUControls.SULabel
End Class
