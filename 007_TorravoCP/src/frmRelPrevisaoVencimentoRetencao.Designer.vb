<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelPrevisaoVencimentoRetencao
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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelPrevisaoVencimentoRetencao))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3 = New SUControls.SUFrame()
        Me.chkRegistrosSemVenc = New SUControls.SUCheckBox()
        Me.Frame2 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.trgSelecao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chkRegistrosSemVenc)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(376, 37)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(385, 41)
        Me.Frame3.TabIndex = 1
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Mostrar"
        '
        'chkRegistrosSemVenc
        '
        Me.chkRegistrosSemVenc.BackColor = System.Drawing.SystemColors.Control
        Me.chkRegistrosSemVenc.Checked = True
        Me.chkRegistrosSemVenc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRegistrosSemVenc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRegistrosSemVenc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRegistrosSemVenc.Location = New System.Drawing.Point(8, 16)
        Me.chkRegistrosSemVenc.Name = "chkRegistrosSemVenc"
        Me.chkRegistrosSemVenc.Size = New System.Drawing.Size(291, 18)
        Me.chkRegistrosSemVenc.TabIndex = 0
        Me.chkRegistrosSemVenc.Text = "&Registros sem Previsão de Vencimento"
        Me.chkRegistrosSemVenc.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.mskcdUG)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 37)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(361, 41)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.enuAlignEsquerda
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.enuMaskNumerico
        Me.mskcdUG.DescriptionLength = 20
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 16)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.enuScrollNone
        Me.mskcdUG.Size = New System.Drawing.Size(325, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskdtInicial)
        Me.Frame1.Controls.Add(Me.mskdtFinal)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 228)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(753, 41)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Previsão de Vencimento da Retenção"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Alignment = SUControls.SUMaskAlignment.enuAlignCentro
        Me.mskdtInicial.Caption = "Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.enuMaskCheck
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(6, 16)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.enuScrollNone
        Me.mskdtInicial.Size = New System.Drawing.Size(142, 20)
        Me.mskdtInicial.TabIndex = 0
        Me.mskdtInicial.Version = SUControls.SUMaskButton.enuTipoCalendario
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Alignment = SUControls.SUMaskAlignment.enuAlignCentro
        Me.mskdtFinal.Caption = "Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.enuMaskCheck
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(172, 16)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.enuScrollNone
        Me.mskdtFinal.Size = New System.Drawing.Size(136, 20)
        Me.mskdtFinal.TabIndex = 1
        Me.mskdtFinal.Version = SUControls.SUMaskButton.enuTipoCalendario
        '
        'trgSelecao
        '
        Me.trgSelecao.AutoRedraw = True
        Me.trgSelecao.Editable = True
        Me.trgSelecao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSelecao.Header = "Filtros"
        Me.trgSelecao.HorzScrollBar = SUControls.SUGridScrollBar.enuAutomatico
        Me.trgSelecao.InsertEmptyRowOnEnter = True
        Me.trgSelecao.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Campos"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.enuAutomatico
        SuGridColumn1.Sign = True
        SuGridColumn1.ValidateWithClick = True
        SuGridColumn1.VListStyle = SUControls.SUVListStyleConstants.enuVlistSimples
        SuGridColumn1.Width = 25
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.enuGridEsquerda
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.enuGridColumnIntegerData
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Conteúdos "
        SuGridColumn2.HelpButton = True
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "00000000000000000"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.enuAutomatico
        SuGridColumn2.VListStyle = SUControls.SUVListStyleConstants.enuVlistSimples
        SuGridColumn2.Width = 18
        SuGridColumn2.ZeroIsValid = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.enuGridEsquerda
        SuGridColumn3.Header = "Descrição "
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.enuAutomatico
        SuGridColumn3.Sign = True
        SuGridColumn3.VListStyle = SUControls.SUVListStyleConstants.enuVlistSimples
        SuGridColumn3.Width = 77
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.NumberFormat = SUControls.SUGridNumberFormat.enuNumberFormatDecimalBr
        Me.trgSelecao.Layouts.Add(SuGridLayout1)
        Me.trgSelecao.LineInsertType = SUControls.SUGridLineInsertType.enuInsertAtEnd
        Me.trgSelecao.Location = New System.Drawing.Point(8, 84)
        Me.trgSelecao.Name = "trgSelecao"
        Me.trgSelecao.Size = New System.Drawing.Size(753, 139)
        Me.trgSelecao.TabIndex = 2
        Me.trgSelecao.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(769, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'frmRelPrevisaoVencimentoRetencao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(769, 277)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.trgSelecao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(330, 150)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelPrevisaoVencimentoRetencao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Previsão de Vencimento da Retenção"
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents chkRegistrosSemVenc As SUControls.SUCheckBox
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents trgSelecao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
