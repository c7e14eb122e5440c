<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPAgentePoliticoCargos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCSPAgentePoliticoCargos))
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frmAgente = New SUControls.SUFrame()
        Me.cmdProximo = New SUControls.SUFocusButton()
        Me.cmdAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiro = New SUControls.SUFocusButton()
        Me.cmdUltimo = New SUControls.SUFocusButton()
        Me.txtDsAgente = New SUControls.SUMask()
        Me.mskcdAgente = New SUControls.SUMask()
        Me.lbldsTopico_000 = New SUControls.SULabel()
        Me.lbldsTopico_039 = New SUControls.SULabel()
        Me.frmCargos = New SUControls.SUFrame()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.frmAgente.SuspendLayout()
        CType(Me.txtDsAgente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmCargos.SuspendLayout()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmAgente
        '
        Me.frmAgente.BackColor = System.Drawing.SystemColors.Control
        Me.frmAgente.Controls.Add(Me.cmdProximo)
        Me.frmAgente.Controls.Add(Me.cmdAnterior)
        Me.frmAgente.Controls.Add(Me.cmdPrimeiro)
        Me.frmAgente.Controls.Add(Me.cmdUltimo)
        Me.frmAgente.Controls.Add(Me.txtDsAgente)
        Me.frmAgente.Controls.Add(Me.mskcdAgente)
        Me.frmAgente.Controls.Add(Me.lbldsTopico_000)
        Me.frmAgente.Controls.Add(Me.lbldsTopico_039)
        Me.frmAgente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmAgente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmAgente.Location = New System.Drawing.Point(8, 41)
        Me.frmAgente.Name = "frmAgente"
        Me.frmAgente.Size = New System.Drawing.Size(457, 63)
        Me.frmAgente.TabIndex = 0
        Me.frmAgente.TabStop = False
        Me.frmAgente.Text = "Agente Político"
        '
        'cmdProximo
        '
        Me.cmdProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximo.Image = CType(resources.GetObject("cmdProximo.Image"), System.Drawing.Image)
        Me.cmdProximo.Location = New System.Drawing.Point(165, 12)
        Me.cmdProximo.Name = "cmdProximo"
        Me.cmdProximo.Picture = CType(resources.GetObject("cmdProximo.Picture"), System.Drawing.Image)
        Me.cmdProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbFlat
        Me.cmdProximo.TabIndex = 4
        Me.cmdProximo.TabStop = False
        Me.cmdProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximo.UseVisualStyleBackColor = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnterior.Image = CType(resources.GetObject("cmdAnterior.Image"), System.Drawing.Image)
        Me.cmdAnterior.Location = New System.Drawing.Point(149, 12)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Picture = CType(resources.GetObject("cmdAnterior.Picture"), System.Drawing.Image)
        Me.cmdAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbFlat
        Me.cmdAnterior.TabIndex = 5
        Me.cmdAnterior.TabStop = False
        Me.cmdAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiro
        '
        Me.cmdPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiro.Image = CType(resources.GetObject("cmdPrimeiro.Image"), System.Drawing.Image)
        Me.cmdPrimeiro.Location = New System.Drawing.Point(132, 12)
        Me.cmdPrimeiro.Name = "cmdPrimeiro"
        Me.cmdPrimeiro.Picture = CType(resources.GetObject("cmdPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbFlat
        Me.cmdPrimeiro.TabIndex = 6
        Me.cmdPrimeiro.TabStop = False
        Me.cmdPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdUltimo
        '
        Me.cmdUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimo.Image = CType(resources.GetObject("cmdUltimo.Image"), System.Drawing.Image)
        Me.cmdUltimo.Location = New System.Drawing.Point(181, 12)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Picture = CType(resources.GetObject("cmdUltimo.Picture"), System.Drawing.Image)
        Me.cmdUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbFlat
        Me.cmdUltimo.TabIndex = 7
        Me.cmdUltimo.TabStop = False
        Me.cmdUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimo.UseVisualStyleBackColor = False
        '
        'txtDsAgente
        '
        Me.txtDsAgente.ConsiderNullAsZero = False
        Me.txtDsAgente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsAgente.HelpContextID = 325020
        Me.txtDsAgente.KeyPreview = True
        Me.txtDsAgente.Location = New System.Drawing.Point(83, 35)
        Me.txtDsAgente.MaxLength = 50
        Me.txtDsAgente.Name = "txtDsAgente"
        Me.txtDsAgente.Size = New System.Drawing.Size(353, 20)
        Me.txtDsAgente.TabIndex = 1
        '
        'mskcdAgente
        '
        Me.mskcdAgente.ConsiderNullAsZero = False
        Me.mskcdAgente.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdAgente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgente.HelpButton = True
        Me.mskcdAgente.HelpContextID = 325010
        Me.mskcdAgente.KeyPreview = True
        Me.mskcdAgente.Location = New System.Drawing.Point(83, 12)
        Me.mskcdAgente.Mask = "###"
        Me.mskcdAgente.Name = "mskcdAgente"
        Me.mskcdAgente.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdAgente.Size = New System.Drawing.Size(49, 20)
        Me.mskcdAgente.TabIndex = 0
        '
        'lbldsTopico_000
        '
        Me.lbldsTopico_000.AutoSize = True
        Me.lbldsTopico_000.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsTopico_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTopico_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_000.Location = New System.Drawing.Point(16, 38)
        Me.lbldsTopico_000.Name = "lbldsTopico_000"
        Me.lbldsTopico_000.Size = New System.Drawing.Size(58, 13)
        Me.lbldsTopico_000.TabIndex = 11
        Me.lbldsTopico_000.Text = "Descrição:"
        Me.lbldsTopico_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsTopico_039
        '
        Me.lbldsTopico_039.AutoSize = True
        Me.lbldsTopico_039.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_039.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsTopico_039.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTopico_039.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_039.Location = New System.Drawing.Point(16, 16)
        Me.lbldsTopico_039.Name = "lbldsTopico_039"
        Me.lbldsTopico_039.Size = New System.Drawing.Size(43, 13)
        Me.lbldsTopico_039.TabIndex = 8
        Me.lbldsTopico_039.Text = "Código:"
        Me.lbldsTopico_039.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCargos
        '
        Me.frmCargos.BackColor = System.Drawing.SystemColors.Control
        Me.frmCargos.Controls.Add(Me.tgrnrCampo)
        Me.frmCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmCargos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmCargos.Location = New System.Drawing.Point(8, 103)
        Me.frmCargos.Name = "frmCargos"
        Me.frmCargos.Size = New System.Drawing.Size(457, 223)
        Me.frmCargos.TabIndex = 2
        Me.frmCargos.TabStop = False
        Me.frmCargos.Text = "Cargos"
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HelpContextID = 325040
        Me.tgrnrCampo.KeyPreview = True
        GridColumn1.Alignment = SUControls.SUGridAlignment.RightAlign
        GridColumn1.DataType = SUControls.SUGridColumnDataType.NumericType
        GridColumn1.Editable = True
        GridColumn1.Field = "cdVerba"
        GridColumn1.Header = "Código"
        GridColumn1.LeaveIfEmpty = True
        GridColumn1.Length = 0
        GridColumn1.Mask = "####0"
        GridColumn1.Required = True
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.scrNone
        GridVListItem1.Data = "N"
        GridVListItem1.Text = "A"
        GridVListItem2.Data = "O"
        GridVListItem2.Text = "O"
        GridVListItem3.Data = "S"
        GridVListItem3.Text = "S"
        GridColumn1.VList.Add(GridVListItem1)
        GridColumn1.VList.Add(GridVListItem2)
        GridColumn1.VList.Add(GridVListItem3)
        GridColumn1.VListDefault = 1
        GridColumn1.VListStyle = SUControls.SUGridVListStyle.eVListSimple
        GridColumn1.Width = 12
        GridColumn1.ZeroIsValid = True
        GridColumn2.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn2.Field = "dsVerba"
        GridColumn2.Header = "Descrição"
        GridColumn2.Length = 0
        GridColumn2.Scrollbar = SUControls.SUGridScrollBar.scrNone
        GridVListItem4.Data = "A"
        GridVListItem4.Text = "A"
        GridColumn2.VList.Add(GridVListItem4)
        GridColumn2.VListDefault = 1
        GridColumn2.VListStyle = SUControls.SUGridVListStyle.eVListSimple
        GridColumn2.Width = 43
        GridColumn2.ZeroIsValid = False
        GridLayout1.Columns.Add(GridColumn1)
        GridLayout1.Columns.Add(GridColumn2)
        Me.tgrnrCampo.Layouts.Add(GridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.Lin_Ins_After
        Me.tgrnrCampo.Location = New System.Drawing.Point(26, 17)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.RemoveEmptyRowOnExit = True
        Me.tgrnrCampo.Size = New System.Drawing.Size(410, 178)
        Me.tgrnrCampo.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton4.AccessKey = "G"
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Grava"
        SUButtonBarButton5.AccessKey = "E"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Text = "Exclui"
        SUButtonBarButton6.AccessKey = "L"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(470, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'frmTCSPAgentePoliticoCargos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(470, 334)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmAgente)
        Me.Controls.Add(Me.frmCargos)
        Me.HelpContextID = 325000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(162, 252)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPAgentePoliticoCargos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Agente Políticos - Cargos "
        Me.frmAgente.ResumeLayout(False)
        Me.frmAgente.PerformLayout()
        CType(Me.txtDsAgente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmCargos.ResumeLayout(False)
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frmAgente As SUControls.SUFrame
    Public WithEvents cmdProximo As SUControls.SUFocusButton
    Public WithEvents cmdAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdUltimo As SUControls.SUFocusButton
    Public WithEvents txtDsAgente As SUControls.SUMask
    Public WithEvents mskcdAgente As SUControls.SUMask
    Public WithEvents lbldsTopico_000 As SUControls.SULabel
    Public WithEvents lbldsTopico_039 As SUControls.SULabel
    Public WithEvents frmCargos As SUControls.SUFrame
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
