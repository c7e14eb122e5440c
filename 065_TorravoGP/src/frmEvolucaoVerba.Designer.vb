<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEvolucaoVerba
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
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEvolucaoVerba))
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboCategoria = New SUControls.SUComboBox()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.Refe = New SUControls.SUFrame()
        Me.MskDtReferenciaFinal = New SUControls.SUMask()
        Me.mskdtReferencia = New SUControls.SUMask()
        Me.frmVerbas = New SUControls.SUFrame()
        Me.trgVerbas = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label4 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Refe.SuspendLayout()
        CType(Me.MskDtReferenciaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmVerbas.SuspendLayout()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboCategoria
        '
        Me.cboCategoria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCategoria.Location = New System.Drawing.Point(126, 117)
        Me.cboCategoria.Name = "cboCategoria"
        Me.cboCategoria.Size = New System.Drawing.Size(122, 21)
        Me.cboCategoria.Style = 2
        Me.cboCategoria.TabIndex = 3
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(126, 91)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(220, 21)
        Me.cboTipoCalculo.Style = 2
        Me.cboTipoCalculo.TabIndex = 2
        '
        'Refe
        '
        Me.Refe.BackColor = System.Drawing.SystemColors.Control
        Me.Refe.Controls.Add(Me.MskDtReferenciaFinal)
        Me.Refe.Controls.Add(Me.mskdtReferencia)
        Me.Refe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Refe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Refe.Location = New System.Drawing.Point(14, 45)
        Me.Refe.Name = "Refe"
        Me.Refe.Size = New System.Drawing.Size(465, 39)
        Me.Refe.TabIndex = 0
        Me.Refe.TabStop = False
        Me.Refe.Text = "Referência"
        '
        'MskDtReferenciaFinal
        '
        Me.MskDtReferenciaFinal.Caption = "Segundo Mês:"
        Me.MskDtReferenciaFinal.ConsiderNullAsZero = False
        Me.MskDtReferenciaFinal.DataType = SUControls.SUMaskDataType.Custom
        Me.MskDtReferenciaFinal.Enabled = False
        Me.MskDtReferenciaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtReferenciaFinal.KeyPreview = True
        Me.MskDtReferenciaFinal.Location = New System.Drawing.Point(256, 12)
        Me.MskDtReferenciaFinal.Mask = "MM/YYYY"
        Me.MskDtReferenciaFinal.Name = "MskDtReferenciaFinal"
        Me.MskDtReferenciaFinal.Scrollbars = SUControls.SUMaskScrollbars.SUMaskScrollbarRight
        Me.MskDtReferenciaFinal.Size = New System.Drawing.Size(145, 20)
        Me.MskDtReferenciaFinal.TabIndex = 1
        '
        'mskdtReferencia
        '
        Me.mskdtReferencia.Caption = "Primeiro Mês:"
        Me.mskdtReferencia.ConsiderNullAsZero = False
        Me.mskdtReferencia.DataType = SUControls.SUMaskDataType.Custom
        Me.mskdtReferencia.Enabled = False
        Me.mskdtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtReferencia.KeyPreview = True
        Me.mskdtReferencia.Location = New System.Drawing.Point(42, 12)
        Me.mskdtReferencia.Mask = "MM/YYYY"
        Me.mskdtReferencia.Name = "mskdtReferencia"
        Me.mskdtReferencia.Scrollbars = SUControls.SUMaskScrollbars.SUMaskScrollbarRight
        Me.mskdtReferencia.Size = New System.Drawing.Size(137, 20)
        Me.mskdtReferencia.TabIndex = 0
        '
        'frmVerbas
        '
        Me.frmVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.frmVerbas.Controls.Add(Me.trgVerbas)
        Me.frmVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmVerbas.Location = New System.Drawing.Point(19, 146)
        Me.frmVerbas.Name = "frmVerbas"
        Me.frmVerbas.Size = New System.Drawing.Size(463, 189)
        Me.frmVerbas.TabIndex = 4
        Me.frmVerbas.TabStop = False
        Me.frmVerbas.Text = "Verba"
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = 0
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suGridText
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.suVListOnly
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suLeft
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suLeft
        SUGridColumn2.Length = 25
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.suVListOnly
        SUGridColumn2.Width = 24
        SUGridColumn2.ZeroIsValid = False
        GridLayout1.Columns.Add(SUGridColumn1)
        GridLayout1.Columns.Add(SUGridColumn2)
        Me.trgVerbas.Layouts.Add(GridLayout1)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.KeepNone
        Me.trgVerbas.Location = New System.Drawing.Point(16, 16)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.RemoveEmptyRowOnExit = True
        Me.trgVerbas.Size = New System.Drawing.Size(435, 160)
        Me.trgVerbas.TabIndex = 4
        Me.trgVerbas.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "S"
        SUButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SUButtonBarButton1.Text = "Seleciona"
        SUButtonBarButton2.AccessKey = "I"
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Imprime"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(492, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(19, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Categoria da Verba:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(28, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Tipo de Cálculo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmEvolucaoVerba
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(492, 341)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboCategoria)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.Refe)
        Me.Controls.Add(Me.frmVerbas)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 102000
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_Parametrizacao
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(66, 140)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEvolucaoVerba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Evolução por Verba"
        Me.Refe.ResumeLayout(False)
        CType(Me.MskDtReferenciaFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmVerbas.ResumeLayout(False)
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboCategoria As SUControls.SUComboBox
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents Refe As SUControls.SUFrame
    Public WithEvents MskDtReferenciaFinal As SUControls.SUMask
    Public WithEvents mskdtReferencia As SUControls.SUMask
    Public WithEvents frmVerbas As SUControls.SUFrame
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
End Class
