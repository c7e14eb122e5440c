<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRespRegAmbiental
    Inherits frmBase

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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRespRegAmbiental))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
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
        Me.trgMovimento.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Date
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Data Início"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 10
        SuGridColumn1.Mask = "DD/MM/YYYY"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem2.Data = "D"
        SuGridVListItem2.Text = "N"
        SuGridVListItem3.Data = "O"
        SuGridVListItem3.Text = "O"
        SuGridVListItem4.Data = "S"
        SuGridVListItem4.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VList.Add(SuGridVListItem4)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.DropDown
        SuGridColumn1.Width = 18
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Date
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Data Fim"
        SuGridColumn5.Length = 10
        SuGridColumn5.Mask = "DD/MM/YYYY"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem6.Data = "D"
        SuGridVListItem6.Text = "A"
        SuGridColumn5.VList.Add(SuGridVListItem6)
        SuGridColumn5.VListDefault = 1
        SuGridColumn5.VListStyle = SUControls.SUGridVListStyle.DropDown
        SuGridColumn5.Width = 18
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        Me.trgMovimento.Layouts.Add(SuGridLayout1)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.Grid
        Me.trgMovimento.Location = New System.Drawing.Point(8, 20)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.RemoveEmptyRowOnExit = True
        Me.trgMovimento.Size = New System.Drawing.Size(236, 196)
        Me.trgMovimento.TabIndex = 3
        '
        'txtnrConselho
        '
        Me.txtnrConselho.Caption = "Nr. Registro Conselho Classe:"
        Me.txtnrConselho.ConsiderNullAsZero = False
        Me.txtnrConselho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrConselho.HelpContextID = 335030
        Me.txtnrConselho.KeyPreview = True
        Me.txtnrConselho.Location = New System.Drawing.Point(34, 92)
        Me.txtnrConselho.MaxLength = 11
        Me.txtnrConselho.Name = "txtnrConselho"
        Me.txtnrConselho.Size = New System.Drawing.Size(267, 20)
        Me.txtnrConselho.TabIndex = 2
        '
        'mskNrNIT
        '
        Me.mskNrNIT.Caption = "NIT:"
        Me.mskNrNIT.ConsiderNullAsZero = False
        Me.mskNrNIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrNIT.HelpButton = True
        Me.mskNrNIT.HelpContextID = 335005
        Me.mskNrNIT.KeyPreview = True
        Me.mskNrNIT.Location = New System.Drawing.Point(150, 42)
        Me.mskNrNIT.MaxLength = 32767
        Me.mskNrNIT.Name = "mskNrNIT"
        Me.mskNrNIT.Size = New System.Drawing.Size(155, 21)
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
        Me.cmdFuncionarioProximo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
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
        Me.cmdFuncionarioAnterior.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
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
        Me.cmdFuncionarioPrimeiro.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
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
        Me.cmdFuncionarioUltimo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdFuncionarioUltimo.TabIndex = 7
        Me.cmdFuncionarioUltimo.TabStop = False
        Me.cmdFuncionarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioUltimo.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Nome:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpContextID = 335020
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(142, 67)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(456, 20)
        Me.txtNmFuncionario.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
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
        'frmRespRegAmbiental
        '
        Me.AutoRedraw = True
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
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
        Me.HelpContextID = 335000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(60, 305)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRespRegAmbiental"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Responsável Registro Ambiental"
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrConselho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrNIT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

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
End Class
