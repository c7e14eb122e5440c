<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuadroVagasConsulta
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
        Me.components = New System.ComponentModel.Container
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.lstTipoCargo = New SUControls.SUListBox
        Me.cboConsulta = New SUControls.SUComboBox
        Me.trgGrade = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskCdCargo = New SUControls.SUMask
        Me.msknrNivelCargo = New SUControls.SUMask
        Me.mskMesRef = New SUControls.SUMask
        Me.txtcdLotacao = New SUControls.SUMask
        Me.lbTipoCargo = New SUControls.SULabel
        Me.lblConsulta = New SUControls.SULabel
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrNivelCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMesRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstTipoCargo
        '
        Me.lstTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTipoCargo.Location = New System.Drawing.Point(80, 100)
        Me.lstTipoCargo.Name = "lstTipoCargo"
        Me.lstTipoCargo.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstTipoCargo.Size = New System.Drawing.Size(170, 43)
        Me.lstTipoCargo.TabIndex = 2
        '
        'cboConsulta
        '
        Me.cboConsulta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboConsulta.Location = New System.Drawing.Point(80, 75)
        Me.cboConsulta.Name = "cboConsulta"
        Me.cboConsulta.Size = New System.Drawing.Size(148, 21)
        Me.cboConsulta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboConsulta.TabIndex = 1
        '
        'trgGrade
        '
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.BackColor = System.Drawing.Color.White
        Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.KeyPreview = True
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "#####"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.trgGrade.Layouts.Add(SuGridLayout1)
        Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.AtBeginning
        Me.trgGrade.Location = New System.Drawing.Point(4, 148)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.RowOutline
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(1001, 304)
        Me.trgGrade.TabIndex = 6
        Me.trgGrade.Tag = "0"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Text = "Consulta"
        SuButtonBarButton5.AccessKey = "I"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.[Default] = True
        SuButtonBarButton5.Enabled = False
        SuButtonBarButton5.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1009, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'mskCdCargo
        '
        Me.mskCdCargo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdCargo.Caption = "Cargo:"
        Me.mskCdCargo.ConsiderNullAsZero = False
        Me.mskCdCargo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdCargo.DescriptionLength = 35
        Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCargo.HelpButton = True
        Me.mskCdCargo.KeyPreview = True
        Me.mskCdCargo.Location = New System.Drawing.Point(40, 100)
        Me.mskCdCargo.Mask = "###0"
        Me.mskCdCargo.Name = "mskCdCargo"
        Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdCargo.Size = New System.Drawing.Size(487, 20)
        Me.mskCdCargo.TabIndex = 3
        '
        'msknrNivelCargo
        '
        Me.msknrNivelCargo.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrNivelCargo.Caption = "Nível salarial:"
        Me.msknrNivelCargo.ConsiderNullAsZero = False
        Me.msknrNivelCargo.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrNivelCargo.DescriptionLength = 15
        Me.msknrNivelCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrNivelCargo.HelpButton = True
        Me.msknrNivelCargo.KeyPreview = True
        Me.msknrNivelCargo.Location = New System.Drawing.Point(8, 124)
        Me.msknrNivelCargo.Mask = "###0"
        Me.msknrNivelCargo.Name = "msknrNivelCargo"
        Me.msknrNivelCargo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrNivelCargo.Size = New System.Drawing.Size(297, 20)
        Me.msknrNivelCargo.TabIndex = 5
        '
        'mskMesRef
        '
        Me.mskMesRef.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskMesRef.Caption = "Referência:"
        Me.mskMesRef.ConsiderNullAsZero = False
        Me.mskMesRef.DataType = SUControls.SUMaskDataType.DateIntegerYearMonth
        Me.mskMesRef.DisableCaptionDescription = False
        Me.mskMesRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMesRef.HelpButton = True
        Me.mskMesRef.KeyPreview = True
        Me.mskMesRef.Location = New System.Drawing.Point(16, 52)
        Me.mskMesRef.Mask = "MM/YYYY"
        Me.mskMesRef.Name = "mskMesRef"
        Me.mskMesRef.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskMesRef.Size = New System.Drawing.Size(139, 20)
        Me.mskMesRef.TabIndex = 0
        Me.mskMesRef.Version = SUControls.SUMaskButton.Spin
        '
        'txtcdLotacao
        '
        Me.txtcdLotacao.Caption = "Lotação:"
        Me.txtcdLotacao.ConsiderNullAsZero = False
        Me.txtcdLotacao.DescriptionLength = 40
        Me.txtcdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdLotacao.HelpButton = True
        Me.txtcdLotacao.KeyPreview = True
        Me.txtcdLotacao.Location = New System.Drawing.Point(28, 124)
        Me.txtcdLotacao.MaxLength = 47
        Me.txtcdLotacao.Name = "txtcdLotacao"
        Me.txtcdLotacao.Size = New System.Drawing.Size(679, 20)
        Me.txtcdLotacao.TabIndex = 4
        Me.txtcdLotacao.Visible = False
        '
        'lbTipoCargo
        '
        Me.lbTipoCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lbTipoCargo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTipoCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbTipoCargo.Location = New System.Drawing.Point(0, 104)
        Me.lbTipoCargo.Name = "lbTipoCargo"
        Me.lbTipoCargo.Size = New System.Drawing.Size(76, 13)
        Me.lbTipoCargo.TabIndex = 9
        Me.lbTipoCargo.Text = "Tipo de Cargo:"
        Me.lbTipoCargo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblConsulta
        '
        Me.lblConsulta.BackColor = System.Drawing.SystemColors.Control
        Me.lblConsulta.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsulta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConsulta.Location = New System.Drawing.Point(27, 79)
        Me.lblConsulta.Name = "lblConsulta"
        Me.lblConsulta.Size = New System.Drawing.Size(52, 15)
        Me.lblConsulta.TabIndex = 8
        Me.lblConsulta.Text = "Consulta:"
        Me.lblConsulta.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmQuadroVagasConsulta
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1009, 462)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lstTipoCargo)
        Me.Controls.Add(Me.cboConsulta)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.mskCdCargo)
        Me.Controls.Add(Me.msknrNivelCargo)
        Me.Controls.Add(Me.mskMesRef)
        Me.Controls.Add(Me.txtcdLotacao)
        Me.Controls.Add(Me.lbTipoCargo)
        Me.Controls.Add(Me.lblConsulta)
        Me.HelpContextID = 705000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(141, 101)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmQuadroVagasConsulta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Consulta Quadro de Vagas"
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrNivelCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMesRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lstTipoCargo As SUControls.SUListBox
    Public WithEvents cboConsulta As SUControls.SUComboBox
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdCargo As SUControls.SUMask
    Public WithEvents msknrNivelCargo As SUControls.SUMask
    Public WithEvents mskMesRef As SUControls.SUMask
    Public WithEvents txtcdLotacao As SUControls.SUMask
    Public WithEvents lbTipoCargo As SUControls.SULabel
    Public WithEvents lblConsulta As SUControls.SULabel
End Class
