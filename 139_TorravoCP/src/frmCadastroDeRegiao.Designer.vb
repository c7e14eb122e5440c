<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCadastroDeRegiao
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
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False

    End Sub
    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim ComponentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCadastroDeRegiao))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.tabBairros = New SUControls.SUTab
        Me.tabBairros_TabPage0 = New System.Windows.Forms.TabPage
        Me.trgBairros = New SUControls.SUGrid
        Me.fraRegra = New SUControls.SUFrame
        Me.mskCodigoMunicipio = New SUControls.SUMask
        Me.mskDsRegiao = New SUControls.SUMask
        Me.cboSituacao = New SUControls.SUComboBox
        Me.mskDtVigencia = New SUControls.SUMask
        Me.mskCdCodigo = New SUControls.SUMask
        Me.cmdBusca = New SUControls.SUFocusButton
        Me.mskNomeRegiao = New SUControls.SUMask
        Me.lblSituacao = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.tabBairros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBairros.SuspendLayout()
        Me.tabBairros_TabPage0.SuspendLayout()
        CType(Me.trgBairros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraRegra.SuspendLayout()
        CType(Me.mskCodigoMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDsRegiao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCodigo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNomeRegiao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabBairros
        '
        Me.tabBairros.Controls.Add(Me.tabBairros_TabPage0)
        Me.tabBairros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabBairros.ItemSize = New System.Drawing.Size(62, 0)
        Me.tabBairros.Location = New System.Drawing.Point(4, 197)
        Me.tabBairros.Multiline = True
        Me.tabBairros.Name = "tabBairros"
        Me.tabBairros.SelectedIndex = 0
        Me.tabBairros.ShowToolTips = True
        Me.tabBairros.Size = New System.Drawing.Size(601, 322)
        Me.tabBairros.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabBairros.Tab = 0
        Me.tabBairros.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabBairros.TabIndex = 8
        Me.tabBairros.TabMaxWidth = 0.0!
        '
        'tabBairros_TabPage0
        '
        Me.tabBairros_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabBairros_TabPage0.Controls.Add(Me.trgBairros)
        Me.tabBairros_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabBairros_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.tabBairros_TabPage0.Name = "tabBairros_TabPage0"
        Me.tabBairros_TabPage0.Size = New System.Drawing.Size(593, 296)
        Me.tabBairros_TabPage0.TabIndex = 0
        Me.tabBairros_TabPage0.Text = "Bairros"
        '
        'trgBairros
        '
        Me.trgBairros.AutoRedraw = True
        Me.trgBairros.FillStyle = CType(0, Short)
        Me.trgBairros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgBairros.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn1.VListStyle = CType(0, Short)
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn2.VListStyle = CType(0, Short)
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn1)
        SuGridLayout2.Columns.Add(SuGridColumn2)
        Me.trgBairros.Layouts.Add(SuGridLayout2)
        Me.trgBairros.Location = New System.Drawing.Point(6, 8)
        Me.trgBairros.Name = "trgBairros"
        Me.trgBairros.Size = New System.Drawing.Size(581, 286)
        Me.trgBairros.TabIndex = 9
        Me.trgBairros.UserLayout = False
        '
        'fraRegra
        '
        Me.fraRegra.BackColor = System.Drawing.SystemColors.Control
        Me.fraRegra.Controls.Add(Me.mskCodigoMunicipio)
        Me.fraRegra.Controls.Add(Me.mskDsRegiao)
        Me.fraRegra.Controls.Add(Me.cboSituacao)
        Me.fraRegra.Controls.Add(Me.mskDtVigencia)
        Me.fraRegra.Controls.Add(Me.mskCdCodigo)
        Me.fraRegra.Controls.Add(Me.cmdBusca)
        Me.fraRegra.Controls.Add(Me.mskNomeRegiao)
        Me.fraRegra.Controls.Add(Me.lblSituacao)
        Me.fraRegra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRegra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRegra.Location = New System.Drawing.Point(4, 40)
        Me.fraRegra.Name = "fraRegra"
        Me.fraRegra.Size = New System.Drawing.Size(597, 151)
        Me.fraRegra.TabIndex = 0
        Me.fraRegra.TabStop = False
        Me.fraRegra.Text = "Dados"
        '
        'mskCodigoMunicipio
        '
        Me.mskCodigoMunicipio.Caption = "Município:"
        Me.mskCodigoMunicipio.ConsiderNullAsZero = False
        Me.mskCodigoMunicipio.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCodigoMunicipio.DescriptionLength = 25
        Me.mskCodigoMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoMunicipio.HelpButton = True
        Me.mskCodigoMunicipio.KeyPreview = True
        Me.mskCodigoMunicipio.Location = New System.Drawing.Point(16, 126)
        Me.mskCodigoMunicipio.Mask = "########"
        Me.mskCodigoMunicipio.Name = "mskCodigoMunicipio"
        Me.mskCodigoMunicipio.Scrollbars = SUControls.SUMaskScrollbars.sbARMateda
        Me.mskCodigoMunicipio.Size = New System.Drawing.Size(427, 20)
        Me.mskCodigoMunicipio.TabIndex = 8
        '
        'mskDsRegiao
        '
        Me.mskDsRegiao.Caption = "Descrição:"
        Me.mskDsRegiao.ConsiderNullAsZero = False
        Me.mskDsRegiao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsRegiao.KeyPreview = True
        Me.mskDsRegiao.Location = New System.Drawing.Point(16, 72)
        Me.mskDsRegiao.MaxLength = 600
        Me.mskDsRegiao.MultiLine = True
        Me.mskDsRegiao.Name = "mskDsRegiao"
        Me.mskDsRegiao.Size = New System.Drawing.Size(569, 48)
        Me.mskDsRegiao.TabIndex = 7
        '
        'cboSituacao
        '
        Me.cboSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacao.Location = New System.Drawing.Point(480, 16)
        Me.cboSituacao.Name = "cboSituacao"
        Me.cboSituacao.Size = New System.Drawing.Size(105, 21)
        Me.cboSituacao.Style = CType(2, Short)
        Me.cboSituacao.TabIndex = 4
        '
        'mskDtVigencia
        '
        Me.mskDtVigencia.Caption = "A partir de:"
        Me.mskDtVigencia.ConsiderNullAsZero = False
        Me.mskDtVigencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtVigencia.HelpButton = True
        Me.mskDtVigencia.KeyPreview = True
        Me.mskDtVigencia.Location = New System.Drawing.Point(212, 16)
        Me.mskDtVigencia.Mask = "DD/MM/YYYY"
        Me.mskDtVigencia.Name = "mskDtVigencia"
        Me.mskDtVigencia.Size = New System.Drawing.Size(173, 20)
        Me.mskDtVigencia.TabIndex = 2
        Me.mskDtVigencia.Version = SUControls.SUMaskButton.spcButton
        '
        'mskCdCodigo
        '
        Me.mskCdCodigo.Caption = "Código:"
        Me.mskCdCodigo.ConsiderNullAsZero = False
        Me.mskCdCodigo.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCdCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCodigo.HelpButton = True
        Me.mskCdCodigo.KeyPreview = True
        Me.mskCdCodigo.Location = New System.Drawing.Point(32, 16)
        Me.mskCdCodigo.Mask = "0000"
        Me.mskCdCodigo.Name = "mskCdCodigo"
        Me.mskCdCodigo.Size = New System.Drawing.Size(125, 20)
        Me.mskCdCodigo.TabIndex = 1
        '
        'cmdBusca
        '
        Me.cmdBusca.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBusca.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBusca.Image = CType(ComponentResourceManager.GetObject("cmdBusca.Image"), System.Drawing.Image)
        Me.cmdBusca.Location = New System.Drawing.Point(384, 16)
        Me.cmdBusca.Name = "cmdBusca"
        Me.cmdBusca.Picture = CType(ComponentResourceManager.GetObject("cmdBusca.Picture"), System.Drawing.Image)
        Me.cmdBusca.Size = New System.Drawing.Size(19, 19)
        Me.cmdBusca.Style = CType(1, Short)
        Me.cmdBusca.TabIndex = 3
        Me.cmdBusca.TabStop = False
        Me.cmdBusca.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdBusca, "Vigências do Conjunto de Lançamentos Padronizados")
        Me.cmdBusca.UseVisualStyleBackColor = False
        '
        'mskNomeRegiao
        '
        Me.mskNomeRegiao.Caption = "Nome:"
        Me.mskNomeRegiao.ConsiderNullAsZero = False
        Me.mskNomeRegiao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNomeRegiao.KeyPreview = True
        Me.mskNomeRegiao.Location = New System.Drawing.Point(36, 44)
        Me.mskNomeRegiao.MaxLength = 100
        Me.mskNomeRegiao.Name = "mskNomeRegiao"
        Me.mskNomeRegiao.Size = New System.Drawing.Size(549, 20)
        Me.mskNomeRegiao.TabIndex = 6
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(416, 19)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(57, 19)
        Me.lblSituacao.TabIndex = 5
        Me.lblSituacao.Text = "Situação:"
        Me.lblSituacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton4.AccessKey = "B"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Picture = CType(ComponentResourceManager.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SUButtonBarButton4.Text = "Bairro"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(608, 31)
        Me.sbbButtonBar.TabIndex = 10
        '
        'frmCadastroDeRegiao
        '
        Me.BorderStyle = CType(1, Short)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(608, 523)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tabBairros)
        Me.Controls.Add(Me.fraRegra)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(276, 207)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCadastroDeRegiao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastro de Região"
        CType(Me.tabBairros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBairros.ResumeLayout(False)
        Me.tabBairros_TabPage0.ResumeLayout(False)
        CType(Me.trgBairros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraRegra.ResumeLayout(False)
        CType(Me.mskCodigoMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDsRegiao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCodigo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNomeRegiao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tabBairros As SUControls.SUTab
    Public WithEvents tabBairros_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents trgBairros As SUControls.SUGrid
    Public WithEvents fraRegra As SUControls.SUFrame
    Public WithEvents mskDsRegiao As SUControls.SUMask
    Public WithEvents cboSituacao As SUControls.SUComboBox
    Public WithEvents mskDtVigencia As SUControls.SUMask
    Public WithEvents mskCdCodigo As SUControls.SUMask
    Public WithEvents cmdBusca As SUControls.SUFocusButton
    Public WithEvents mskNomeRegiao As SUControls.SUMask
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCodigoMunicipio As SUControls.SUMask
End Class
