Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacaoDependenteFunc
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SuGridLayout = New SuGridLayout()
        Dim SuGridColumn5 As SuGridColumn = New SuGridColumn()
        Dim SuGridVListItem1 As SuGridVListItem = New SuGridVListItem()
        Dim SuGridVListItem2 As SuGridVListItem = New SuGridVListItem()
        Dim SuGridColumn6 As SuGridColumn = New SuGridColumn()
        Dim SuGridColumn7 As SuGridColumn = New SuGridColumn()
        Dim SuButtonBarButton1 As SuButtonBarButton = New SuButtonBarButton()
        Dim SuButtonBarButton2 As SuButtonBarButton = New SuButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoDependenteFunc))
        Dim SuButtonBarButton3 As SuButtonBarButton = New SuButtonBarButton()
        Me.Frame3D1 = New SuFrame()
        Me.optAmbosSexo = New SuOptionButton()
        Me.optMasculino = New SuOptionButton()
        Me.optFeminino = New SuOptionButton()
        Me.chkImprime = New SuCheckBox()
        Me.Label1 = New SuLabel()
        Me.fraSelecao = New SuFrame()
        Me.optAmbos = New SuOptionButton()
        Me.optPai = New SuOptionButton()
        Me.optMae = New SuOptionButton()
        Me.fraGeral = New SuFrame()
        Me.trgMotivo = New SuGrid()
        Me.sbbButtonBar = New SuButtonBar()
        Me.lblTexto = New SuLabel()
        Me.Frame3D1.SuspendLayout()
        Me.fraSelecao.SuspendLayout()
        Me.fraGeral.SuspendLayout()
        CType(Me.trgMotivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optAmbosSexo)
        Me.Frame3D1.Controls.Add(Me.optMasculino)
        Me.Frame3D1.Controls.Add(Me.optFeminino)
        Me.Frame3D1.Controls.Add(Me.chkImprime)
        Me.Frame3D1.Controls.Add(Me.Label1)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 81)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(464, 57)
        Me.Frame3D1.TabIndex = 3
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Dependente"
        '
        'optAmbosSexo
        '
        Me.optAmbosSexo.BackColor = System.Drawing.SystemColors.Control
        Me.optAmbosSexo.Checked = True
        Me.optAmbosSexo.Enabled = False
        Me.optAmbosSexo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAmbosSexo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAmbosSexo.Location = New System.Drawing.Point(288, 37)
        Me.optAmbosSexo.Name = "optAmbosSexo"
        Me.optAmbosSexo.Size = New System.Drawing.Size(70, 18)
        Me.optAmbosSexo.TabIndex = 6
        Me.optAmbosSexo.TabStop = True
        Me.optAmbosSexo.Text = "&Ambos"
        Me.optAmbosSexo.UseVisualStyleBackColor = False
        '
        'optMasculino
        '
        Me.optMasculino.BackColor = System.Drawing.SystemColors.Control
        Me.optMasculino.Enabled = False
        Me.optMasculino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMasculino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMasculino.Location = New System.Drawing.Point(200, 39)
        Me.optMasculino.Name = "optMasculino"
        Me.optMasculino.Size = New System.Drawing.Size(94, 18)
        Me.optMasculino.TabIndex = 5
        Me.optMasculino.Text = "Masculin&o"
        Me.optMasculino.UseVisualStyleBackColor = False
        '
        'optFeminino
        '
        Me.optFeminino.BackColor = System.Drawing.SystemColors.Control
        Me.optFeminino.Enabled = False
        Me.optFeminino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFeminino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFeminino.Location = New System.Drawing.Point(104, 38)
        Me.optFeminino.Name = "optFeminino"
        Me.optFeminino.Size = New System.Drawing.Size(99, 18)
        Me.optFeminino.TabIndex = 4
        Me.optFeminino.Text = "&Feminino"
        Me.optFeminino.UseVisualStyleBackColor = False
        '
        'chkImprime
        '
        Me.chkImprime.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprime.Location = New System.Drawing.Point(200, 16)
        Me.chkImprime.Name = "chkImprime"
        Me.chkImprime.Size = New System.Drawing.Size(209, 18)
        Me.chkImprime.TabIndex = 3
        Me.chkImprime.Text = "Imprime &Dependentes"
        Me.chkImprime.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(22, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 17)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Sexo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraSelecao
        '
        Me.fraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecao.Controls.Add(Me.optAmbos)
        Me.fraSelecao.Controls.Add(Me.optPai)
        Me.fraSelecao.Controls.Add(Me.optMae)
        Me.fraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecao.Location = New System.Drawing.Point(8, 37)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(464, 38)
        Me.fraSelecao.TabIndex = 0
        Me.fraSelecao.TabStop = False
        Me.fraSelecao.Text = "Titular"
        '
        'optAmbos
        '
        Me.optAmbos.BackColor = System.Drawing.SystemColors.Control
        Me.optAmbos.Checked = True
        Me.optAmbos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAmbos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAmbos.Location = New System.Drawing.Point(288, 16)
        Me.optAmbos.Name = "optAmbos"
        Me.optAmbos.Size = New System.Drawing.Size(77, 18)
        Me.optAmbos.TabIndex = 2
        Me.optAmbos.TabStop = True
        Me.optAmbos.Text = "Am&bos"
        Me.optAmbos.UseVisualStyleBackColor = False
        '
        'optPai
        '
        Me.optPai.BackColor = System.Drawing.SystemColors.Control
        Me.optPai.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPai.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPai.Location = New System.Drawing.Point(102, 17)
        Me.optPai.Name = "optPai"
        Me.optPai.Size = New System.Drawing.Size(62, 18)
        Me.optPai.TabIndex = 0
        Me.optPai.TabStop = True
        Me.optPai.Text = "&Pai"
        Me.optPai.UseVisualStyleBackColor = False
        '
        'optMae
        '
        Me.optMae.BackColor = System.Drawing.SystemColors.Control
        Me.optMae.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMae.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMae.Location = New System.Drawing.Point(200, 17)
        Me.optMae.Name = "optMae"
        Me.optMae.Size = New System.Drawing.Size(77, 18)
        Me.optMae.TabIndex = 1
        Me.optMae.Text = "&Mãe"
        Me.optMae.UseVisualStyleBackColor = False
        '
        'fraGeral
        '
        Me.fraGeral.BackColor = System.Drawing.SystemColors.Control
        Me.fraGeral.Controls.Add(Me.trgMotivo)
        Me.fraGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGeral.Location = New System.Drawing.Point(5, 139)
        Me.fraGeral.Name = "fraGeral"
        Me.fraGeral.Size = New System.Drawing.Size(465, 195)
        Me.fraGeral.TabIndex = 7
        Me.fraGeral.TabStop = False
        Me.fraGeral.Text = "Seleção da Relação de Dependência"
        '
        'trgMotivo
        '
        Me.trgMotivo.AutoRedraw = True
        Me.trgMotivo.Editable = True
        Me.trgMotivo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMotivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMotivo.KeyPreview = True
        SuGridColumn5.DataType = SuGridColumnDataType.String
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Seleção"
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.LeaveIfZero = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "#"
        SuGridColumn5.Scrollbar = SuGridScrollBar.None
        SuGridVListItem1.Data = "S"
        SuGridVListItem1.Text = "Sim"
        SuGridVListItem2.Data = "N"
        SuGridVListItem2.Text = "Não"
        SuGridColumn5.VList.Add(SuGridVListItem1)
        SuGridColumn5.VList.Add(SuGridVListItem2)
        SuGridColumn5.VListDefault = 1
        SuGridColumn5.VListStyle = 17
        SuGridColumn5.VListTranslate = True
        SuGridColumn5.VListType = SuGridVListType.Text
        SuGridColumn5.Width = 11
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SuGridAlignment.Left
        SuGridColumn6.Header = "Código"
        SuGridColumn6.HeaderAlign = SuGridAlignment.Left
        SuGridColumn6.Length = 0
        SuGridColumn6.Scrollbar = SuGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 12
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SuGridAlignment.DefaultAlign
        SuGridColumn7.Header = "Descrição"
        SuGridColumn7.HeaderAlign = SuGridAlignment.DefaultAlign
        SuGridColumn7.Length = 0
        SuGridColumn7.Scrollbar = SuGridScrollBar.None
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 35
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        Me.trgMotivo.Layouts.Add(SuGridLayout1)
        Me.trgMotivo.LineInsertType = SuGridLineInsertType.End
        Me.trgMotivo.Location = New System.Drawing.Point(8, 16)
        Me.trgMotivo.Name = "trgMotivo"
        Me.trgMotivo.RemoveEmptyRowOnExit = True
        Me.trgMotivo.Size = New System.Drawing.Size(449, 178)
        Me.trgMotivo.TabIndex = 7
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(474, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'lblTexto
        '
        Me.lblTexto.BackColor = System.Drawing.SystemColors.Control
        Me.lblTexto.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTexto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTexto.Location = New System.Drawing.Point(244, 43)
        Me.lblTexto.Name = "lblTexto"
        Me.lblTexto.Size = New System.Drawing.Size(201, 21)
        Me.lblTexto.TabIndex = 13
        '
        'frmRelacaoDependenteFunc
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(474, 337)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.fraSelecao)
        Me.Controls.Add(Me.fraGeral)
        Me.Controls.Add(Me.lblTexto)
        Me.HelpContextID = 349000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(275, 441)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelacaoDependenteFunc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação de Dependente por Funcionário"
        Me.Frame3D1.ResumeLayout(False)
        Me.fraSelecao.ResumeLayout(False)
        Me.fraGeral.ResumeLayout(False)
        CType(Me.trgMotivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optAmbosSexo As SUControls.SUOptionButton
    Public WithEvents optMasculino As SUControls.SUOptionButton
    Public WithEvents optFeminino As SUControls.SUOptionButton
    Public WithEvents chkImprime As SUControls.SUCheckBox
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents fraSelecao As SUControls.SUFrame
    Public WithEvents optAmbos As SUControls.SUOptionButton
    Public WithEvents optPai As SUControls.SUOptionButton
    Public WithEvents optMae As SUControls.SUOptionButton
    Public WithEvents fraGeral As SUControls.SUFrame
    Public WithEvents trgMotivo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblTexto As SUControls.SULabel
End Class
