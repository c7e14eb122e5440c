<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRespMonBiologica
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
        Me.components = New System.ComponentModel.Container()
        Dim trgMovimento_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim trgMovimento_Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_VList1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim trgMovimento_VList2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim trgMovimento_VList3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim trgMovimento_Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_VList4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRespMonBiologica))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.txtnrConselho = New SUControls.SUMask()
        Me.mskNrNIT = New SUControls.SUMask()
        Me.cmdFuncionarioProximo = New SUControls.SUFocusButton()
        Me.cmdFuncionarioAnterior = New SUControls.SUFocusButton()
        Me.cmdFuncionarioPrimeiro = New SUControls.SUFocusButton()
        Me.cmdFuncionarioUltimo = New SUControls.SUFocusButton()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.LabelPessoa_000 = New SUControls.SULabel()
        Me.LabelMatricula_000 = New SUControls.SULabel()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        Me.Frame1.SuspendLayout()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrConselho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrNIT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.trgMovimento)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(180, 119)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(253, 221)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Períodos"
        '
        'trgMovimento
        '
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        trgMovimento_Column1.DataType = SUControls.SUGridColumnDataType.Data
        trgMovimento_Column1.Editable = True
        trgMovimento_Column1.Header = "Data Início"
        trgMovimento_Column1.LeaveIfEmpty = True
        trgMovimento_Column1.LeaveIfZero = True
        trgMovimento_Column1.Length = 10
        trgMovimento_Column1.Mask = "DD/MM/YYYY"
        trgMovimento_Column1.Required = True
        trgMovimento_Column1.Scrollbar = SUControls.SUGridScrollBar.Auto
        trgMovimento_VList1.Data = "D"
        trgMovimento_VList1.Text = "N"
        trgMovimento_VList2.Data = "O"
        trgMovimento_VList2.Text = "O"
        trgMovimento_VList3.Data = "S"
        trgMovimento_VList3.Text = "S"
        trgMovimento_Column1.VList.Add(trgMovimento_VList1)
        trgMovimento_Column1.VList.Add(trgMovimento_VList2)
        trgMovimento_Column1.VList.Add(trgMovimento_VList3)
        trgMovimento_Column1.VListDefault = 1
        trgMovimento_Column1.VListStyle = SUControls.SUGridVListStyle.List
        trgMovimento_Column1.Width = 18
        trgMovimento_Column1.ZeroIsValid = False
        trgMovimento_Column2.DataType = SUControls.SUGridColumnDataType.Data
        trgMovimento_Column2.Editable = True
        trgMovimento_Column2.Header = "Data Fim"
        trgMovimento_Column2.Length = 10
        trgMovimento_Column2.Mask = "DD/MM/YYYY"
        trgMovimento_Column2.Scrollbar = SUControls.SUGridScrollBar.Auto
        trgMovimento_VList4.Data = "D"
        trgMovimento_VList4.Text = "A"
        trgMovimento_Column2.VList.Add(trgMovimento_VList4)
        trgMovimento_Column2.VListDefault = 1
        trgMovimento_Column2.VListStyle = SUControls.SUGridVListStyle.List
        trgMovimento_Column2.Width = 18
        trgMovimento_Column2.ZeroIsValid = False
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column1)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column2)
        Me.trgMovimento.Layouts.Add(trgMovimento_Layout1)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgMovimento.Location = New System.Drawing.Point(8, 20)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.RemoveEmptyRowOnExit = True
        Me.trgMovimento.Size = New System.Drawing.Size(236, 196)
        Me.trgMovimento.TabIndex = 3
        '
        'txtnrConselho
        '
        Me.txtnrConselho.ConsiderNullAsZero = False
        Me.txtnrConselho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrConselho.HelpContextID = 336030
        Me.txtnrConselho.KeyPreview = True
        Me.txtnrConselho.Location = New System.Drawing.Point(182, 92)
        Me.txtnrConselho.MaxLength = 11
        Me.txtnrConselho.Name = "txtnrConselho"
        Me.txtnrConselho.Size = New System.Drawing.Size(119, 20)
        Me.txtnrConselho.TabIndex = 2
        '
        'mskNrNIT
        '
        Me.mskNrNIT.ConsiderNullAsZero = False
        Me.mskNrNIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrNIT.HelpButton = True
        Me.mskNrNIT.HelpContextID = 336010
        Me.mskNrNIT.KeyPreview = True
        Me.mskNrNIT.Location = New System.Drawing.Point(182, 42)
        Me.mskNrNIT.MaxLength = 32767
        Me.mskNrNIT.Name = "mskNrNIT"
        Me.mskNrNIT.Size = New System.Drawing.Size(124, 21)
        Me.mskNrNIT.TabIndex = 0
        '
        'cmdFuncionarioProximo
        '
        Me.cmdFuncionarioProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioProximo.HelpContextID = 20700
        Me.cmdFuncionarioProximo.Image = CType(resources.GetObject("cmdFuncionarioProximo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Location = New System.Drawing.Point(338, 42)
        Me.cmdFuncionarioProximo.Name = "cmdFuncionarioProximo"
        Me.cmdFuncionarioProximo.Picture = CType(resources.GetObject("cmdFuncionarioProximo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioProximo.TabIndex = 5
        Me.cmdFuncionarioProximo.TabStop = False
        Me.cmdFuncionarioProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioProximo.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioAnterior
        '
        Me.cmdFuncionarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioAnterior.HelpContextID = 20710
        Me.cmdFuncionarioAnterior.Image = CType(resources.GetObject("cmdFuncionarioAnterior.Image"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Location = New System.Drawing.Point(322, 42)
        Me.cmdFuncionarioAnterior.Name = "cmdFuncionarioAnterior"
        Me.cmdFuncionarioAnterior.Picture = CType(resources.GetObject("cmdFuncionarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioAnterior.TabIndex = 6
        Me.cmdFuncionarioAnterior.TabStop = False
        Me.cmdFuncionarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioPrimeiro
        '
        Me.cmdFuncionarioPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioPrimeiro.HelpContextID = 20720
        Me.cmdFuncionarioPrimeiro.Image = CType(resources.GetObject("cmdFuncionarioPrimeiro.Image"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Location = New System.Drawing.Point(306, 42)
        Me.cmdFuncionarioPrimeiro.Name = "cmdFuncionarioPrimeiro"
        Me.cmdFuncionarioPrimeiro.Picture = CType(resources.GetObject("cmdFuncionarioPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioPrimeiro.TabIndex = 10
        Me.cmdFuncionarioPrimeiro.TabStop = False
        Me.cmdFuncionarioPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioUltimo
        '
        Me.cmdFuncionarioUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioUltimo.HelpContextID = 20730
        Me.cmdFuncionarioUltimo.Image = CType(resources.GetObject("cmdFuncionarioUltimo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Location = New System.Drawing.Point(353, 42)
        Me.cmdFuncionarioUltimo.Name = "cmdFuncionarioUltimo"
        Me.cmdFuncionarioUltimo.Picture = CType(resources.GetObject("cmdFuncionarioUltimo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioUltimo.TabIndex = 7
        Me.cmdFuncionarioUltimo.TabStop = False
        Me.cmdFuncionarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioUltimo.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpContextID = 336020
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(182, 67)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(416, 20)
        Me.txtNmFuncionario.TabIndex = 1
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
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(610, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'LabelPessoa_000
        '
        Me.LabelPessoa_000.AutoSize = True
        Me.LabelPessoa_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_000.Location = New System.Drawing.Point(32, 95)
        Me.LabelPessoa_000.Name = "LabelPessoa_000"
        Me.LabelPessoa_000.Size = New System.Drawing.Size(147, 13)
        Me.LabelPessoa_000.TabIndex = 9
        Me.LabelPessoa_000.Text = "Nr. Registro Conselho Classe:"
        Me.LabelPessoa_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(152, 44)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(28, 13)
        Me.LabelMatricula_000.TabIndex = 11
        Me.LabelMatricula_000.Text = "NIT:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(141, 67)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(38, 13)
        Me.LabelPessoa_053.TabIndex = 12
        Me.LabelPessoa_053.Text = "Nome:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRespMonBiologica
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(610, 343)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.txtnrConselho)
        Me.Controls.Add(Me.mskNrNIT)
        Me.Controls.Add(Me.cmdFuncionarioProximo)
        Me.Controls.Add(Me.cmdFuncionarioAnterior)
        Me.Controls.Add(Me.cmdFuncionarioPrimeiro)
        Me.Controls.Add(Me.cmdFuncionarioUltimo)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.LabelPessoa_000)
        Me.Controls.Add(Me.LabelMatricula_000)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.HelpContextID = 336000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(60, 305)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRespMonBiologica"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Responsável Monitoração Biológica"
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrConselho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrNIT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents txtnrConselho As SUControls.SUMask
    Public WithEvents mskNrNIT As SUControls.SUMask
    Public WithEvents cmdFuncionarioProximo As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioUltimo As SUControls.SUFocusButton
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents LabelPessoa_000 As SUControls.SULabel
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
End Class
