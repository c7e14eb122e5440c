<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPessoaDuplicada
    Inherits frmBase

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
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPessoaDuplicada))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.Frame3D1 = New SUControls.SUFrame
        Me.optNome = New SUControls.SUOptionButton
        Me.optCodigo = New SUControls.SUOptionButton
        Me.optTodos = New SUControls.SUOptionButton
        Me.optDependente = New SUControls.SUOptionButton
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.txtPesquisa = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgPessoa = New SUControls.SUGrid
        Me.trgDuplo = New SUControls.SUGrid
        Me.trgFuncionario = New SUControls.SUGrid
        Me.trgDependenteDE = New SUControls.SUGrid
        Me.trgDependentes = New SUControls.SUGrid
        Me.lblFuncionario = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.lblTotal = New SUControls.SULabel
        Me.lblDependentes = New SUControls.SULabel
        Me.lstDadosPessoa = New SUControls.SUListBox
        Me.Frame3D1.SuspendLayout()
        CType(Me.txtPesquisa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgPessoa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDuplo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDependenteDE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDependentes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optNome)
        Me.Frame3D1.Controls.Add(Me.optCodigo)
        Me.Frame3D1.Controls.Add(Me.optTodos)
        Me.Frame3D1.Controls.Add(Me.optDependente)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(540, 37)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(197, 90)
        Me.Frame3D1.TabIndex = 11
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção de Pesquisa da Duplicação"
        '
        'optNome
        '
        Me.optNome.BackColor = System.Drawing.SystemColors.Control
        Me.optNome.Checked = True
        Me.optNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNome.Location = New System.Drawing.Point(14, 18)
        Me.optNome.Name = "optNome"
        Me.optNome.Size = New System.Drawing.Size(129, 18)
        Me.optNome.TabIndex = 11
        Me.optNome.TabStop = True
        Me.optNome.Text = "Nome Duplicado"
        Me.optNome.UseVisualStyleBackColor = False
        '
        'optCodigo
        '
        Me.optCodigo.BackColor = System.Drawing.SystemColors.Control
        Me.optCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCodigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCodigo.Location = New System.Drawing.Point(14, 36)
        Me.optCodigo.Name = "optCodigo"
        Me.optCodigo.Size = New System.Drawing.Size(173, 18)
        Me.optCodigo.TabIndex = 10
        Me.optCodigo.Text = "Código do Sistema Duplicado"
        Me.optCodigo.UseVisualStyleBackColor = False
        '
        'optTodos
        '
        Me.optTodos.BackColor = System.Drawing.SystemColors.Control
        Me.optTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTodos.Location = New System.Drawing.Point(15, 71)
        Me.optTodos.Name = "optTodos"
        Me.optTodos.Size = New System.Drawing.Size(129, 18)
        Me.optTodos.TabIndex = 9
        Me.optTodos.Text = "Todas as Pessoas"
        Me.optTodos.UseVisualStyleBackColor = False
        '
        'optDependente
        '
        Me.optDependente.BackColor = System.Drawing.SystemColors.Control
        Me.optDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDependente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDependente.Location = New System.Drawing.Point(15, 54)
        Me.optDependente.Name = "optDependente"
        Me.optDependente.Size = New System.Drawing.Size(143, 18)
        Me.optDependente.TabIndex = 8
        Me.optDependente.Text = "Dependente Duplicado"
        Me.optDependente.UseVisualStyleBackColor = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = CType(7, VBLibrary.Threed.Constants_Alignment)
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = CType(1, VBLibrary.VB6BorderStyleConstants)
        Me.pnlAviso.FloodType = CType(0, VBLibrary.Threed.Constants_FloodType)
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(217, 214)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 1
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'txtPesquisa
        '
        Me.txtPesquisa.Caption = "Pesquisa:"
        Me.txtPesquisa.ConsiderNullAsZero = False
        Me.txtPesquisa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPesquisa.KeyPreview = True
        Me.txtPesquisa.Location = New System.Drawing.Point(12, 37)
        Me.txtPesquisa.MaxLength = 50
        Me.txtPesquisa.Name = "txtPesquisa"
        Me.txtPesquisa.Size = New System.Drawing.Size(496, 20)
        Me.txtPesquisa.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton7.AccessKey = "G"
        SuButtonBarButton7.Default = True
        SuButtonBarButton7.Text = "Grava"
        SuButtonBarButton2.AccessKey = "D"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Duplos Dep."
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(740, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'trgPessoa
        '
        Me.trgPessoa.AutoRedraw = True
        Me.trgPessoa.DataMode = CType(0, SUControls.SUGridDataMode)
        Me.trgPessoa.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPessoa.KeyPreview = True
        SuGridColumn22.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn22.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn22.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn22.Field = "nmPessoa"
        SuGridColumn22.Header = "Nome Duplicado"
        SuGridColumn22.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn22.LeaveIfEmpty = True
        SuGridColumn22.LeaveIfZero = True
        SuGridColumn22.Length = 0
        SuGridColumn22.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn22.VListStyle = 0
        SuGridColumn22.Width = 33
        SuGridColumn22.ZeroIsValid = False
        SuGridLayout5.Columns.Add(SuGridColumn22)
        Me.trgPessoa.Layouts.Add(SuGridLayout5)
        Me.trgPessoa.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgPessoa.Location = New System.Drawing.Point(59, 69)
        Me.trgPessoa.Name = "trgPessoa"
        Me.trgPessoa.RemoveEmptyRowOnExit = True
        Me.trgPessoa.Size = New System.Drawing.Size(440, 70)
        Me.trgPessoa.TabIndex = 16
        Me.trgPessoa.Tag = "1"
        '
        'trgDuplo
        '
        Me.trgDuplo.AutoRedraw = True
        Me.trgDuplo.Editable = True
        Me.trgDuplo.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgDuplo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDuplo.KeyPreview = True
        SuGridColumn1.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Ação"
        SuGridColumn1.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem3.Data = "M"
        SuGridVListItem3.Text = "Mantém"
        SuGridVListItem4.Data = "T"
        SuGridVListItem4.Text = "Transfere"
        SuGridVListItem5.Data = "N"
        SuGridVListItem5.Text = "Nenhuma"
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VList.Add(SuGridVListItem4)
        SuGridColumn1.VList.Add(SuGridVListItem5)
        SuGridColumn1.VListDefault = 3
        SuGridColumn1.VListStyle = 17
        SuGridColumn1.VListTranslate = True
        SuGridColumn1.VListType = CType(1, SUControls.SUGridVListType)
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn2.Header = "Código"
        SuGridColumn2.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 14
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn3.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn3.Header = "Nome da Pessoa"
        SuGridColumn3.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.LeaveIfZero = True
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 50
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn4.Header = "Mãe"
        SuGridColumn4.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 43
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn5.Header = "Nascimento"
        SuGridColumn5.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn5.Length = 0
        SuGridColumn5.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 12
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn6.Header = "Dependente"
        SuGridColumn6.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn6.Length = 0
        SuGridColumn6.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 10
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "?"
        SuGridColumn7.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn7.Length = 0
        SuGridColumn7.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem6.Data = " "
        SuGridVListItem6.Picture = CType(resources.GetObject("SuGridVListItem8.Picture"), System.Drawing.Image)
        SuGridVListItem6.Text = ""
        SuGridColumn7.VList.Add(SuGridVListItem6)
        SuGridColumn7.VListCycle = True
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = 80
        SuGridColumn7.VListTranslate = True
        SuGridColumn7.Width = 3
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn8.Header = "Corporativo"
        SuGridColumn8.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 12
        SuGridColumn8.ZeroIsValid = False
        SuGridLayout6.Columns.Add(SuGridColumn1)
        SuGridLayout6.Columns.Add(SuGridColumn2)
        SuGridLayout6.Columns.Add(SuGridColumn3)
        SuGridLayout6.Columns.Add(SuGridColumn4)
        SuGridLayout6.Columns.Add(SuGridColumn5)
        SuGridLayout6.Columns.Add(SuGridColumn6)
        SuGridLayout6.Columns.Add(SuGridColumn7)
        SuGridLayout6.Columns.Add(SuGridColumn8)
        Me.trgDuplo.Layouts.Add(SuGridLayout6)
        Me.trgDuplo.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgDuplo.Location = New System.Drawing.Point(3, 146)
        Me.trgDuplo.Name = "trgDuplo"
        Me.trgDuplo.Size = New System.Drawing.Size(734, 88)
        Me.trgDuplo.TabIndex = 14
        Me.trgDuplo.Tag = "1"
        '
        'trgFuncionario
        '
        Me.trgFuncionario.AutoRedraw = True
        Me.trgFuncionario.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFuncionario.KeyPreview = True
        SuGridColumn9.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn9.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn9.Header = "Matricula/Contrato"
        SuGridColumn9.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn9.LeaveIfEmpty = True
        SuGridColumn9.LeaveIfZero = True
        SuGridColumn9.Length = 0
        SuGridColumn9.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 19
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn10.Header = "Admissão"
        SuGridColumn10.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn10.Length = 0
        SuGridColumn10.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 13
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn11.Header = "Rescisão"
        SuGridColumn11.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn11.Length = 0
        SuGridColumn11.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 14
        SuGridColumn11.ZeroIsValid = False
        SuGridLayout7.Columns.Add(SuGridColumn9)
        SuGridLayout7.Columns.Add(SuGridColumn10)
        SuGridLayout7.Columns.Add(SuGridColumn11)
        Me.trgFuncionario.Layouts.Add(SuGridLayout7)
        Me.trgFuncionario.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgFuncionario.Location = New System.Drawing.Point(2, 254)
        Me.trgFuncionario.Name = "trgFuncionario"
        Me.trgFuncionario.RemoveEmptyRowOnExit = True
        Me.trgFuncionario.Size = New System.Drawing.Size(318, 70)
        Me.trgFuncionario.TabIndex = 17
        Me.trgFuncionario.Tag = "1"
        '
        'trgDependenteDE
        '
        Me.trgDependenteDE.AutoRedraw = True
        Me.trgDependenteDE.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgDependenteDE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDependenteDE.KeyPreview = True
        SuGridColumn12.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn12.Header = "Código"
        SuGridColumn12.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn12.Length = 0
        SuGridColumn12.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn13.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn13.Header = "Dependente DE:"
        SuGridColumn13.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn13.LeaveIfEmpty = True
        SuGridColumn13.LeaveIfZero = True
        SuGridColumn13.Length = 0
        SuGridColumn13.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 48
        SuGridColumn13.ZeroIsValid = False
        SuGridLayout8.Columns.Add(SuGridColumn12)
        SuGridLayout8.Columns.Add(SuGridColumn13)
        Me.trgDependenteDE.Layouts.Add(SuGridLayout8)
        Me.trgDependenteDE.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgDependenteDE.Location = New System.Drawing.Point(347, 254)
        Me.trgDependenteDE.Name = "trgDependenteDE"
        Me.trgDependenteDE.RemoveEmptyRowOnExit = True
        Me.trgDependenteDE.Size = New System.Drawing.Size(390, 70)
        Me.trgDependenteDE.TabIndex = 13
        Me.trgDependenteDE.Tag = "1"
        '
        'trgDependentes
        '
        Me.trgDependentes.AutoRedraw = True
        Me.trgDependentes.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDependentes.KeyPreview = True
        SuGridColumn14.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn14.Header = "Código"
        SuGridColumn14.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn14.Length = 0
        SuGridColumn14.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 14
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn15.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn15.Header = "Nome do Dependente"
        SuGridColumn15.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn15.LeaveIfEmpty = True
        SuGridColumn15.LeaveIfZero = True
        SuGridColumn15.Length = 0
        SuGridColumn15.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn15.VListStyle = 0
        SuGridColumn15.Width = 50
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn16.Header = "Relação de Dependência"
        SuGridColumn16.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn16.Length = 0
        SuGridColumn16.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn16.VListStyle = 0
        SuGridColumn16.Width = 30
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn17.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn17.Header = "Nasc."
        SuGridColumn17.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn17.LeaveIfEmpty = True
        SuGridColumn17.LeaveIfZero = True
        SuGridColumn17.Length = 0
        SuGridColumn17.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn17.VListStyle = 0
        SuGridColumn17.Width = 12
        SuGridColumn17.ZeroIsValid = False
        SuGridLayout9.Columns.Add(SuGridColumn14)
        SuGridLayout9.Columns.Add(SuGridColumn15)
        SuGridLayout9.Columns.Add(SuGridColumn16)
        SuGridLayout9.Columns.Add(SuGridColumn17)
        Me.trgDependentes.Layouts.Add(SuGridLayout9)
        Me.trgDependentes.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgDependentes.Location = New System.Drawing.Point(3, 340)
        Me.trgDependentes.Name = "trgDependentes"
        Me.trgDependentes.RemoveEmptyRowOnExit = True
        Me.trgDependentes.Size = New System.Drawing.Size(734, 88)
        Me.trgDependentes.TabIndex = 12
        Me.trgDependentes.Tag = "1"
        '
        'lblFuncionario
        '
        Me.lblFuncionario.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFuncionario.Location = New System.Drawing.Point(1, 238)
        Me.lblFuncionario.Name = "lblFuncionario"
        Me.lblFuncionario.Size = New System.Drawing.Size(736, 16)
        Me.lblFuncionario.TabIndex = 15
        Me.lblFuncionario.Text = "Informações Adicionais:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(537, 130)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Total:"
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(573, 129)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(117, 15)
        Me.lblTotal.TabIndex = 6
        '
        'lblDependentes
        '
        Me.lblDependentes.BackColor = System.Drawing.SystemColors.Control
        Me.lblDependentes.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDependentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDependentes.Location = New System.Drawing.Point(4, 323)
        Me.lblDependentes.Name = "lblDependentes"
        Me.lblDependentes.Size = New System.Drawing.Size(90, 17)
        Me.lblDependentes.TabIndex = 4
        Me.lblDependentes.Text = "Dependentes:"
        '
        'lstDadosPessoa
        '
        Me.lstDadosPessoa.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lstDadosPessoa.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDadosPessoa.ItemHeight = 14
        Me.lstDadosPessoa.Location = New System.Drawing.Point(7, 91)
        Me.lstDadosPessoa.Name = "lstDadosPessoa"
        Me.lstDadosPessoa.Size = New System.Drawing.Size(66, 18)
        Me.lstDadosPessoa.TabIndex = 19
        Me.lstDadosPessoa.Visible = False
        '
        'frmPessoaDuplicada
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(740, 431)
        Me.Controls.Add(Me.lstDadosPessoa)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.txtPesquisa)
        Me.Controls.Add(Me.trgPessoa)
        Me.Controls.Add(Me.trgDuplo)
        Me.Controls.Add(Me.trgFuncionario)
        Me.Controls.Add(Me.trgDependenteDE)
        Me.Controls.Add(Me.trgDependentes)
        Me.Controls.Add(Me.lblFuncionario)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.lblDependentes)
        Me.HelpContextID = 11460
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(14, 71)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPessoaDuplicada"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuFichasE"
        Me.Text = "Pessoa Duplicada"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.txtPesquisa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgPessoa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDuplo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDependenteDE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDependentes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optNome As SUControls.SUOptionButton
    Public WithEvents optCodigo As SUControls.SUOptionButton
    Public WithEvents optTodos As SUControls.SUOptionButton
    Public WithEvents optDependente As SUControls.SUOptionButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents txtPesquisa As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgPessoa As SUControls.SUGrid
    Public WithEvents trgDuplo As SUControls.SUGrid
    Public WithEvents trgFuncionario As SUControls.SUGrid
    Public WithEvents trgDependenteDE As SUControls.SUGrid
    Public WithEvents trgDependentes As SUControls.SUGrid
    Public WithEvents lblFuncionario As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblTotal As SUControls.SULabel
    Public WithEvents lblDependentes As SUControls.SULabel
    Public WithEvents lstDadosPessoa As SUControls.SUListBox
End Class
