<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmConsultaTeste
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.optDesligamentos = New SUControls.SUOptionButton()
        Me.optAlteracoes = New SUControls.SUOptionButton()
        Me.optNovasInclusoes = New SUControls.SUOptionButton()
        Me.optCargaInicial = New SUControls.SUOptionButton()
        Me.trgConsultaTeste = New SUControls.SUGrid()
        Me.trgEscala = New SUControls.SUGrid()
        CType(Me.trgConsultaTeste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgEscala, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'optDesligamentos
        '
        Me.optDesligamentos.BackColor = System.Drawing.SystemColors.Control
        Me.optDesligamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDesligamentos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDesligamentos.Location = New System.Drawing.Point(414, 8)
        Me.optDesligamentos.Name = "optDesligamentos"
        Me.optDesligamentos.Size = New System.Drawing.Size(101, 21)
        Me.optDesligamentos.TabIndex = 4
        Me.optDesligamentos.TabStop = True
        Me.optDesligamentos.Text = "Desligamentos"
        Me.optDesligamentos.UseVisualStyleBackColor = False
        '
        'optAlteracoes
        '
        Me.optAlteracoes.BackColor = System.Drawing.SystemColors.Control
        Me.optAlteracoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlteracoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAlteracoes.Location = New System.Drawing.Point(214, 8)
        Me.optAlteracoes.Name = "optAlteracoes"
        Me.optAlteracoes.Size = New System.Drawing.Size(201, 21)
        Me.optAlteracoes.TabIndex = 3
        Me.optAlteracoes.TabStop = True
        Me.optAlteracoes.Text = "Alterações Cadastrais e Funcionais"
        Me.optAlteracoes.UseVisualStyleBackColor = False
        '
        'optNovasInclusoes
        '
        Me.optNovasInclusoes.BackColor = System.Drawing.SystemColors.Control
        Me.optNovasInclusoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNovasInclusoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNovasInclusoes.Location = New System.Drawing.Point(102, 8)
        Me.optNovasInclusoes.Name = "optNovasInclusoes"
        Me.optNovasInclusoes.Size = New System.Drawing.Size(113, 21)
        Me.optNovasInclusoes.TabIndex = 2
        Me.optNovasInclusoes.TabStop = True
        Me.optNovasInclusoes.Text = "Novas Inclusões"
        Me.optNovasInclusoes.UseVisualStyleBackColor = False
        '
        'optCargaInicial
        '
        Me.optCargaInicial.BackColor = System.Drawing.SystemColors.Control
        Me.optCargaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCargaInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCargaInicial.Location = New System.Drawing.Point(8, 8)
        Me.optCargaInicial.Name = "optCargaInicial"
        Me.optCargaInicial.Size = New System.Drawing.Size(95, 21)
        Me.optCargaInicial.TabIndex = 1
        Me.optCargaInicial.TabStop = True
        Me.optCargaInicial.Text = "Carga Inicial"
        Me.optCargaInicial.UseVisualStyleBackColor = False
        '
        'trgConsultaTeste
        '
        Me.trgConsultaTeste.AutoRedraw = True
        Me.trgConsultaTeste.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgConsultaTeste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgConsultaTeste.Header = "Dados de Pessoa e Contrato"
        Me.trgConsultaTeste.KeyPreview = True
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.AlignMiddleLeft
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.NumericColumn
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Código"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.AlignMiddleLeft
        SUGridColumn3.HelpButton = True
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = SUControls.SUGridColumnListStyle.SUList_Standard
        SUGridColumn3.Width = 10
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn3)
        Me.trgConsultaTeste.Layouts.Add(SUGridLayout3)
        Me.trgConsultaTeste.Location = New System.Drawing.Point(8, 34)
        Me.trgConsultaTeste.Name = "trgConsultaTeste"
        Me.trgConsultaTeste.Size = New System.Drawing.Size(917, 427)
        Me.trgConsultaTeste.TabIndex = 0
        Me.trgConsultaTeste.UserLayout = False
        '
        'trgEscala
        '
        Me.trgEscala.AutoRedraw = True
        Me.trgEscala.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEscala.Header = "Escala do Funcionario"
        Me.trgEscala.KeyPreview = True
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.AlignMiddleLeft
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.NumericColumn
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Código"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.AlignMiddleLeft
        SUGridColumn4.HelpButton = True
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.LeaveIfZero = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "####"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = SUControls.SUGridColumnListStyle.SUList_Standard
        SUGridColumn4.Width = 10
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn4)
        Me.trgEscala.Layouts.Add(SUGridLayout2)
        Me.trgEscala.Location = New System.Drawing.Point(8, 474)
        Me.trgEscala.Name = "trgEscala"
        Me.trgEscala.Size = New System.Drawing.Size(915, 121)
        Me.trgEscala.TabIndex = 5
        Me.trgEscala.UserLayout = False
        '
        'frmConsultaTeste
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(930, 599)
        Me.Controls.Add(Me.optDesligamentos)
        Me.Controls.Add(Me.optAlteracoes)
        Me.Controls.Add(Me.optNovasInclusoes)
        Me.Controls.Add(Me.optCargaInicial)
        Me.Controls.Add(Me.trgConsultaTeste)
        Me.Controls.Add(Me.trgEscala)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(125, 69)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmConsultaTeste"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Consulta"
        CType(Me.trgConsultaTeste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgEscala, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents optDesligamentos As SUControls.SUOptionButton
    Public WithEvents optAlteracoes As SUControls.SUOptionButton
    Public WithEvents optNovasInclusoes As SUControls.SUOptionButton
    Public WithEvents optCargaInicial As SUControls.SUOptionButton
    Public WithEvents trgConsultaTeste As SUControls.SUGrid
    Public WithEvents trgEscala As SUControls.SUGrid
End Class
