<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConjuntoLancamentoPadronizado
    Inherits SUControls.SUForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConjuntoLancamentoPadronizado))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3 = New SUControls.SUFrame()
        Me.chkinFixa = New SUControls.SUCheckBox()
        Me.cboSituacao = New SUControls.SUComboBox()
        Me.cmdBusca = New SUControls.SUFocusButton()
        Me.txtdsConjunto = New SUControls.SUMask()
        Me.mskcdConjunto = New SUControls.SUMask()
        Me.trgLancamentos = New SUControls.SUGrid()
        Me.mskdtVigencia = New SUControls.SUMask()
        Me.txtIdentificador = New SUControls.SUMask()
        Me.lblSituacao = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3.SuspendLayout()
        CType(Me.txtdsConjunto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdConjunto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIdentificador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chkinFixa)
        Me.Frame3.Controls.Add(Me.cboSituacao)
        Me.Frame3.Controls.Add(Me.cmdBusca)
        Me.Frame3.Controls.Add(Me.txtdsConjunto)
        Me.Frame3.Controls.Add(Me.mskcdConjunto)
        Me.Frame3.Controls.Add(Me.trgLancamentos)
        Me.Frame3.Controls.Add(Me.mskdtVigencia)
        Me.Frame3.Controls.Add(Me.txtIdentificador)
        Me.Frame3.Controls.Add(Me.lblSituacao)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(3, 43)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(843, 384)
        Me.Frame3.TabIndex = 0
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Conjunto de Lançamentos Padronizados"
        '
        'chkinFixa
        '
        Me.chkinFixa.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFixa.Location = New System.Drawing.Point(754, 20)
        Me.chkinFixa.Name = "chkinFixa"
        Me.chkinFixa.Size = New System.Drawing.Size(80, 18)
        Me.chkinFixa.TabIndex = 3
        Me.chkinFixa.Text = "Pa&drão"
        Me.chkinFixa.UseVisualStyleBackColor = False
        '
        'cboSituacao
        '
        Me.cboSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacao.Location = New System.Drawing.Point(514, 19)
        Me.cboSituacao.Name = "cboSituacao"
        Me.cboSituacao.Size = New System.Drawing.Size(111, 21)
        Me.cboSituacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSituacao.TabIndex = 2
        '
        'cmdBusca
        '
        Me.cmdBusca.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBusca.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBusca.Image = CType(resources.GetObject("cmdBusca.Image"), System.Drawing.Image)
        Me.cmdBusca.Location = New System.Drawing.Point(312, 19)
        Me.cmdBusca.Name = "cmdBusca"
        Me.cmdBusca.Picture = CType(resources.GetObject("cmdBusca.Picture"), System.Drawing.Image)
        Me.cmdBusca.Size = New System.Drawing.Size(19, 19)
        Me.cmdBusca.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdBusca.TabIndex = 9
        Me.cmdBusca.TabStop = False
        Me.cmdBusca.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdBusca, "Vigências do Conjunto de Lançamentos Padronizados")
        Me.cmdBusca.UseVisualStyleBackColor = False
        '
        'txtdsConjunto
        '
        Me.txtdsConjunto.Caption = "Descrição:"
        Me.txtdsConjunto.ConsiderNullAsZero = False
        Me.txtdsConjunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsConjunto.KeyPreview = True
        Me.txtdsConjunto.Location = New System.Drawing.Point(10, 44)
        Me.txtdsConjunto.MaxLength = 100
        Me.txtdsConjunto.Name = "txtdsConjunto"
        Me.txtdsConjunto.Size = New System.Drawing.Size(407, 20)
        Me.txtdsConjunto.TabIndex = 4
        '
        'mskcdConjunto
        '
        Me.mskcdConjunto.Alignment = SUControls.SUMaskAlignment.supLeft
        Me.mskcdConjunto.Caption = "Código:"
        Me.mskcdConjunto.ConsiderNullAsZero = False
        Me.mskcdConjunto.DataType = SUControls.SUMaskDataType.supNumber
        Me.mskcdConjunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdConjunto.HelpButton = True
        Me.mskcdConjunto.KeyPreview = True
        Me.mskcdConjunto.Location = New System.Drawing.Point(26, 19)
        Me.mskcdConjunto.Mask = "######"
        Me.mskcdConjunto.Name = "mskcdConjunto"
        Me.mskcdConjunto.Scrollbars = SUControls.SUMaskScrollbars.BothHorizontal
        Me.mskcdConjunto.Size = New System.Drawing.Size(120, 20)
        Me.mskcdConjunto.TabIndex = 0
        '
        'trgLancamentos
        '
        Me.trgLancamentos.AutoRedraw = True
        Me.trgLancamentos.Editable = True
        Me.trgLancamentos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLancamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLancamentos.InsertEmptyRowOnEnter = True
        Me.trgLancamentos.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.supCenter
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.supNumber
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Código"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.supCenter
        SuGridColumn1.HelpButton = True
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "#####"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.supNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = True
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.supLeft
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.supLeft
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.supNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 50
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgLancamentos.Layouts.Add(SuGridLayout1)
        Me.trgLancamentos.LineInsertType = SUControls.SUGridLineInsertType.supInsertNone
        Me.trgLancamentos.Location = New System.Drawing.Point(12, 72)
        Me.trgLancamentos.Name = "trgLancamentos"
        Me.trgLancamentos.RemoveEmptyRowOnExit = True
        Me.trgLancamentos.Size = New System.Drawing.Size(826, 304)
        Me.trgLancamentos.TabIndex = 6
        '
        'mskdtVigencia
        '
        Me.mskdtVigencia.Caption = "A partir de:"
        Me.mskdtVigencia.ConsiderNullAsZero = False
        Me.mskdtVigencia.DataType = SUControls.SUMaskDataType.supDate
        Me.mskdtVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtVigencia.HelpButton = True
        Me.mskdtVigencia.KeyPreview = True
        Me.mskdtVigencia.Location = New System.Drawing.Point(151, 19)
        Me.mskdtVigencia.Mask = "DD/MM/YYYY"
        Me.mskdtVigencia.Name = "mskdtVigencia"
        Me.mskdtVigencia.Size = New System.Drawing.Size(161, 20)
        Me.mskdtVigencia.TabIndex = 1
        Me.mskdtVigencia.Version = SUControls.SUMaskButton.supMaskWith9
        '
        'txtIdentificador
        '
        Me.txtIdentificador.Caption = "Identificador CLP:"
        Me.txtIdentificador.ConsiderNullAsZero = False
        Me.txtIdentificador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIdentificador.KeyPreview = True
        Me.txtIdentificador.Location = New System.Drawing.Point(422, 45)
        Me.txtIdentificador.MaxLength = 10
        Me.txtIdentificador.Name = "txtIdentificador"
        Me.txtIdentificador.Size = New System.Drawing.Size(203, 20)
        Me.txtIdentificador.TabIndex = 5
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(455, 23)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(58, 13)
        Me.lblSituacao.TabIndex = 10
        Me.lblSituacao.Text = "Situação:"
        Me.lblSituacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "P"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Lançamentos Contábeis Padronizados"
        SuButtonBarButton4.AccessKey = "I"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Anotações Técnicas"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(849, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'frmConjuntoLancamentoPadronizado
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(849, 432)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(304, 219)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConjuntoLancamentoPadronizado"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Conjunto de Lançamentos Padronizados"
        Me.Frame3.ResumeLayout(False)
        CType(Me.txtdsConjunto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdConjunto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIdentificador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents chkinFixa As SUControls.SUCheckBox
    Public WithEvents cboSituacao As SUControls.SUComboBox
    Public WithEvents cmdBusca As SUControls.SUFocusButton
    Public WithEvents txtdsConjunto As SUControls.SUMask
    Public WithEvents mskcdConjunto As SUControls.SUMask
    Public WithEvents trgLancamentos As SUControls.SUGrid
    Public WithEvents mskdtVigencia As SUControls.SUMask
    Public WithEvents txtIdentificador As SUControls.SUMask
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
