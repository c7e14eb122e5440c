<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtribuicoes
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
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
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdFuncaoCadastrada = New SUControls.SUFocusButton()
        Me.cmdCargoCadastrado = New SUControls.SUFocusButton()
        Me.txtcdFuncao = New SUControls.SUMask()
        Me.mskCdCargo = New SUControls.SUMask()
        Me.TrgAtribuicoes = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsFuncao = New SUControls.SULabel()
        Me.lbldsCargo = New SUControls.SULabel()
        CType(Me.txtcdFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrgAtribuicoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdFuncaoCadastrada
        '
        Me.cmdFuncaoCadastrada.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncaoCadastrada.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncaoCadastrada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncaoCadastrada.Location = New System.Drawing.Point(186, 66)
        Me.cmdFuncaoCadastrada.Name = "cmdFuncaoCadastrada"
        Me.cmdFuncaoCadastrada.Size = New System.Drawing.Size(17, 22)
        Me.cmdFuncaoCadastrada.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncaoCadastrada.TabIndex = 5
        Me.cmdFuncaoCadastrada.TabStop = False
        Me.cmdFuncaoCadastrada.Text = "?"
        Me.cmdFuncaoCadastrada.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncaoCadastrada.UseVisualStyleBackColor = False
        '
        'cmdCargoCadastrado
        '
        Me.cmdCargoCadastrado.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCargoCadastrado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCargoCadastrado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCargoCadastrado.Location = New System.Drawing.Point(186, 45)
        Me.cmdCargoCadastrado.Name = "cmdCargoCadastrado"
        Me.cmdCargoCadastrado.Size = New System.Drawing.Size(17, 19)
        Me.cmdCargoCadastrado.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCargoCadastrado.TabIndex = 6
        Me.cmdCargoCadastrado.TabStop = False
        Me.cmdCargoCadastrado.Text = "?"
        Me.cmdCargoCadastrado.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCargoCadastrado.UseVisualStyleBackColor = False
        '
        'txtcdFuncao
        '
        Me.txtcdFuncao.Caption = "Função:"
        Me.txtcdFuncao.ConsiderNullAsZero = False
        Me.txtcdFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdFuncao.HelpButton = True
        Me.txtcdFuncao.KeyPreview = True
        Me.txtcdFuncao.Location = New System.Drawing.Point(36, 67)
        Me.txtcdFuncao.MaxLength = 6
        Me.txtcdFuncao.Name = "txtcdFuncao"
        Me.txtcdFuncao.Size = New System.Drawing.Size(144, 20)
        Me.txtcdFuncao.TabIndex = 1
        '
        'mskCdCargo
        '
        Me.mskCdCargo.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.mskCdCargo.Caption = "Cargo:"
        Me.mskCdCargo.ConsiderNullAsZero = False
        Me.mskCdCargo.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCargo.HelpButton = True
        Me.mskCdCargo.KeyPreview = True
        Me.mskCdCargo.Location = New System.Drawing.Point(44, 45)
        Me.mskCdCargo.Mask = "###0"
        Me.mskCdCargo.Name = "mskCdCargo"
        Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.vbScrollBarBoth
        Me.mskCdCargo.Size = New System.Drawing.Size(136, 20)
        Me.mskCdCargo.TabIndex = 0
        '
        'TrgAtribuicoes
        '
        Me.TrgAtribuicoes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrgAtribuicoes.AutoRedraw = True
        Me.TrgAtribuicoes.Editable = True
        Me.TrgAtribuicoes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgAtribuicoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgAtribuicoes.InsertEmptyRowOnEnter = True
        Me.TrgAtribuicoes.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.vbCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.SUInteger
        SUGridColumn1.Field = "cdCodigo"
        SUGridColumn1.Header = "Sequência"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.vbCenter
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.vbScrollBarNone
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "S"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.vbPictureList
        SUGridColumn1.Width = 9
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.vbLeftJutify
        SUGridColumn2.Editable = True
        SUGridColumn2.Field = "dsDescricao"
        SUGridColumn2.Header = "Descrição da Atribuição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.vbLeftJutify
        SUGridColumn2.Length = 1000
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.vbScrollBarNone
        SUGridVListItem3.Data = "A"
        SUGridVListItem3.Text = "A"
        SUGridVListItem4.Data = "S"
        SUGridVListItem4.Text = "S"
        SUGridColumn2.VList.Add(SUGridVListItem3)
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.vbPictureList
        SUGridColumn2.Width = 100
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.TrgAtribuicoes.Layouts.Add(SUGridLayout1)
        Me.TrgAtribuicoes.LineInsertType = SUControls.SUGridLineInsertType.luiExpand
        Me.TrgAtribuicoes.Location = New System.Drawing.Point(6, 94)
        Me.TrgAtribuicoes.Name = "TrgAtribuicoes"
        Me.TrgAtribuicoes.Size = New System.Drawing.Size(621, 214)
        Me.TrgAtribuicoes.TabIndex = 2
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
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(633, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'lbldsFuncao
        '
        Me.lbldsFuncao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFuncao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFuncao.Location = New System.Drawing.Point(209, 69)
        Me.lbldsFuncao.Name = "lbldsFuncao"
        Me.lbldsFuncao.Size = New System.Drawing.Size(353, 18)
        Me.lbldsFuncao.TabIndex = 8
        '
        'lbldsCargo
        '
        Me.lbldsCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCargo.Location = New System.Drawing.Point(209, 49)
        Me.lbldsCargo.Name = "lbldsCargo"
        Me.lbldsCargo.Size = New System.Drawing.Size(353, 19)
        Me.lbldsCargo.TabIndex = 9
        '
        'frmAtribuicoes
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(633, 312)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdFuncaoCadastrada)
        Me.Controls.Add(Me.cmdCargoCadastrado)
        Me.Controls.Add(Me.txtcdFuncao)
        Me.Controls.Add(Me.mskCdCargo)
        Me.Controls.Add(Me.TrgAtribuicoes)
        Me.Controls.Add(Me.lbldsFuncao)
        Me.Controls.Add(Me.lbldsCargo)
        Me.HelpContextID = 444000
        Me.HelpFile = frmBase.HelpFiles.Modulo_Opcionais_Concurso
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(317, 405)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtribuicoes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEventos2E"
        Me.Text = "Atribuições"
        CType(Me.txtcdFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrgAtribuicoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdFuncaoCadastrada As SUControls.SUFocusButton
    Public WithEvents cmdCargoCadastrado As SUControls.SUFocusButton
    Public WithEvents txtcdFuncao As SUControls.SUMask
    Public WithEvents mskCdCargo As SUControls.SUMask
    Public WithEvents TrgAtribuicoes As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsFuncao As SUControls.SULabel
    Public WithEvents lbldsCargo As SUControls.SULabel
End Class
