Imports VBLibrary

Partial Class frmSELLEBEXDadosConcurso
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
        Me.components = New System.ComponentModel.Container
        Dim Layout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSELLEBEXDadosConcurso))
        Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Button4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tgrEditalAbertura = New SUControls.SUGrid()
        Me.cmdConsultaUltimoConcurso = New SUControls.SUFocusButton()
        Me.cmdConsultaPrimeiroConcurso = New SUControls.SUFocusButton()
        Me.cmdConsultaConcursoAnterior = New SUControls.SUFocusButton()
        Me.cmdConsultaProximoConcurso = New SUControls.SUFocusButton()
        Me.mskcdConcurso = New SUControls.SUMask()
        Me.tgrEditalHom = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lbldsConcurso = New SUControls.SULabel()
            CType(Me.tgrEditalAbertura, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.mskcdConcurso, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.tgrEditalHom, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'tgrEditalAbertura
            '
            Me.tgrEditalAbertura.AutoRedraw = True
            Me.tgrEditalAbertura.Editable = True
            Me.tgrEditalAbertura.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
            Me.tgrEditalAbertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.tgrEditalAbertura.HelpContextID = 243004
            Me.tgrEditalAbertura.KeyPreview = True
            GridColumn7.DataType = SUControls.SUGridColumnDataType.ncInteger
            GridColumn7.Editable = True
            GridColumn7.Header = "Tipo de Documento"
            GridColumn7.LeaveIfEmpty = True
            GridColumn7.LeaveIfZero = True
            GridColumn7.Length = 4
            GridColumn7.Mask = "####"
            GridColumn7.Scrollbar = SUControls.SUGridScrollBar.sbNone
            GridColumn7.VListStyle = 0
            GridColumn7.Width = 20
            GridColumn7.ZeroIsValid = False
            GridColumn8.DataType = SUControls.SUGridColumnDataType.ncInteger
            GridColumn8.Editable = True
            GridColumn8.Field = "cdVerba"
            GridColumn8.Header = "Ano"
            GridColumn8.Length = 4
            GridColumn8.Mask = "####"
            GridColumn8.Scrollbar = SUControls.SUGridScrollBar.sbNone
            GridColumn8.VListStyle = 0
            GridColumn8.Width = 12
            GridColumn8.ZeroIsValid = False
            GridColumn9.DataType = SUControls.SUGridColumnDataType.ncInteger
            GridColumn9.Editable = True
            GridColumn9.Field = "dsVerba"
            GridColumn9.Header = "Número"
            GridColumn9.Length = 10
            GridColumn9.Mask = "##########"
            GridColumn9.Scrollbar = SUControls.SUGridScrollBar.sbNone
            GridColumn9.VListStyle = 0
            GridColumn9.Width = 20
            GridColumn9.ZeroIsValid = False
            GridColumn10.DataType = SUControls.SUGridColumnDataType.ncDate
            GridColumn10.Editable = True
            GridColumn10.Header = "Data"
            GridColumn10.Length = 6
            GridColumn10.Mask = "DD/MM/YYYY"
            GridColumn10.Scrollbar = SUControls.SUGridScrollBar.sbNone
            GridColumn10.VListStyle = 0
            GridColumn10.Width = 10
            GridColumn10.ZeroIsValid = False
            Layout4.Columns.Add(GridColumn7)
            Layout4.Columns.Add(GridColumn8)
            Layout4.Columns.Add(GridColumn9)
            Layout4.Columns.Add(GridColumn10)
            Me.tgrEditalAbertura.Layouts.Add(Layout4)
            Me.tgrEditalAbertura.LineInsertType = SUControls.SUGridLineInsertType.ltBelow
            Me.tgrEditalAbertura.Location = New System.Drawing.Point(41, 99)
            Me.tgrEditalAbertura.Name = "tgrEditalAbertura"
            Me.tgrEditalAbertura.Size = New System.Drawing.Size(425, 88)
            Me.tgrEditalAbertura.TabIndex = 2
            '
            'cmdConsultaUltimoConcurso
            '
            Me.cmdConsultaUltimoConcurso.BackColor = System.Drawing.SystemColors.ButtonFace
            Me.cmdConsultaUltimoConcurso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.cmdConsultaUltimoConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdConsultaUltimoConcurso.Image = CType(resources.GetObject("cmdConsultaUltimoConcurso.Image"), System.Drawing.Image)
            Me.cmdConsultaUltimoConcurso.Location = New System.Drawing.Point(164, 43)
            Me.cmdConsultaUltimoConcurso.Name = "cmdConsultaUltimoConcurso"
            Me.cmdConsultaUltimoConcurso.Picture = CType(resources.GetObject("cmdConsultaUltimoConcurso.Picture"), System.Drawing.Image)
            Me.cmdConsultaUltimoConcurso.Size = New System.Drawing.Size(17, 19)
            Me.cmdConsultaUltimoConcurso.Style = VBRUN.ButtonConstants.vbButtonGraphical
            Me.cmdConsultaUltimoConcurso.TabIndex = 9
            Me.cmdConsultaUltimoConcurso.TabStop = False
            Me.cmdConsultaUltimoConcurso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
            Me.cmdConsultaUltimoConcurso.UseVisualStyleBackColor = False
            '
            'cmdConsultaPrimeiroConcurso
            '
            Me.cmdConsultaPrimeiroConcurso.BackColor = System.Drawing.SystemColors.ButtonFace
            Me.cmdConsultaPrimeiroConcurso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.cmdConsultaPrimeiroConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdConsultaPrimeiroConcurso.Image = CType(resources.GetObject("cmdConsultaPrimeiroConcurso.Image"), System.Drawing.Image)
            Me.cmdConsultaPrimeiroConcurso.Location = New System.Drawing.Point(115, 43)
            Me.cmdConsultaPrimeiroConcurso.Name = "cmdConsultaPrimeiroConcurso"
            Me.cmdConsultaPrimeiroConcurso.Picture = CType(resources.GetObject("cmdConsultaPrimeiroConcurso.Picture"), System.Drawing.Image)
            Me.cmdConsultaPrimeiroConcurso.Size = New System.Drawing.Size(17, 19)
            Me.cmdConsultaPrimeiroConcurso.Style = VBRUN.ButtonConstants.vbButtonGraphical
            Me.cmdConsultaPrimeiroConcurso.TabIndex = 10
            Me.cmdConsultaPrimeiroConcurso.TabStop = False
            Me.cmdConsultaPrimeiroConcurso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
            Me.cmdConsultaPrimeiroConcurso.UseVisualStyleBackColor = False
            '
            'cmdConsultaConcursoAnterior
            '
            Me.cmdConsultaConcursoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
            Me.cmdConsultaConcursoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.cmdConsultaConcursoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdConsultaConcursoAnterior.Image = CType(resources.GetObject("cmdConsultaConcursoAnterior.Image"), System.Drawing.Image)
            Me.cmdConsultaConcursoAnterior.Location = New System.Drawing.Point(131, 43)
            Me.cmdConsultaConcursoAnterior.Name = "cmdConsultaConcursoAnterior"
            Me.cmdConsultaConcursoAnterior.Picture = CType(resources.GetObject("cmdConsultaConcursoAnterior.Picture"), System.Drawing.Image)
            Me.cmdConsultaConcursoAnterior.Size = New System.Drawing.Size(17, 19)
            Me.cmdConsultaConcursoAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
            Me.cmdConsultaConcursoAnterior.TabIndex = 3
            Me.cmdConsultaConcursoAnterior.TabStop = False
            Me.cmdConsultaConcursoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
            Me.cmdConsultaConcursoAnterior.UseVisualStyleBackColor = False
            '
            'cmdConsultaProximoConcurso
            '
            Me.cmdConsultaProximoConcurso.BackColor = System.Drawing.SystemColors.ButtonFace
            Me.cmdConsultaProximoConcurso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.cmdConsultaProximoConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdConsultaProximoConcurso.Image = CType(resources.GetObject("cmdConsultaProximoConcurso.Image"), System.Drawing.Image)
            Me.cmdConsultaProximoConcurso.Location = New System.Drawing.Point(147, 43)
            Me.cmdConsultaProximoConcurso.Name = "cmdConsultaProximoConcurso"
            Me.cmdConsultaProximoConcurso.Picture = CType(resources.GetObject("cmdConsultaProximoConcurso.Picture"), System.Drawing.Image)
            Me.cmdConsultaProximoConcurso.Size = New System.Drawing.Size(17, 19)
            Me.cmdConsultaProximoConcurso.Style = VBRUN.ButtonConstants.vbButtonGraphical
            Me.cmdConsultaProximoConcurso.TabIndex = 4
            Me.cmdConsultaProximoConcurso.TabStop = False
            Me.cmdConsultaProximoConcurso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
            Me.cmdConsultaProximoConcurso.UseVisualStyleBackColor = False
            '
            'mskcdConcurso
            '
            Me.mskcdConcurso.Caption = "Concurso:"
            Me.mskcdConcurso.ConsiderNullAsZero = False
            Me.mskcdConcurso.DataType = SUControls.SUMaskDataType.ncInteger
            Me.mskcdConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.mskcdConcurso.HelpButton = True
            Me.mskcdConcurso.HelpContextID = 243010
            Me.mskcdConcurso.KeyPreview = True
            Me.mskcdConcurso.Location = New System.Drawing.Point(10, 43)
            Me.mskcdConcurso.Mask = "###"
            Me.mskcdConcurso.Name = "mskcdConcurso"
            Me.mskcdConcurso.Scrollbars = SUControls.SUMaskScrollbars.ncNone
            Me.mskcdConcurso.Size = New System.Drawing.Size(106, 20)
            Me.mskcdConcurso.TabIndex = 0
            '
            'tgrEditalHom
            '
            Me.tgrEditalHom.AutoRedraw = True
            Me.tgrEditalHom.Editable = True
            Me.tgrEditalHom.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
            Me.tgrEditalHom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.tgrEditalHom.HelpContextID = 243004
            Me.tgrEditalHom.KeyPreview = True
            GridColumn3.DataType = SUControls.SUGridColumnDataType.ncInteger
            GridColumn3.Editable = True
            GridColumn3.Header = "Tipo de Documento"
            GridColumn3.LeaveIfEmpty = True
            GridColumn3.LeaveIfZero = True
            GridColumn3.Length = 4
            GridColumn3.Mask = "####"
            GridColumn3.Scrollbar = SUControls.SUGridScrollBar.sbNone
            GridColumn3.VListStyle = 0
            GridColumn3.Width = 20
            GridColumn3.ZeroIsValid = False
            GridColumn4.DataType = SUControls.SUGridColumnDataType.ncInteger
            GridColumn4.Editable = True
            GridColumn4.Field = "cdVerba"
            GridColumn4.Header = "Ano"
            GridColumn4.Length = 4
            GridColumn4.Mask = "####"
            GridColumn4.Scrollbar = SUControls.SUGridScrollBar.sbNone
            GridColumn4.VListStyle = 0
            GridColumn4.Width = 12
            GridColumn4.ZeroIsValid = False
            GridColumn5.DataType = SUControls.SUGridColumnDataType.ncInteger
            GridColumn5.Editable = True
            GridColumn5.Field = "dsVerba"
            GridColumn5.Header = "Número"
            GridColumn5.Length = 10
            GridColumn5.Mask = "##########"
            GridColumn5.Scrollbar = SUControls.SUGridScrollBar.sbNone
            GridColumn5.VListStyle = 0
            GridColumn5.Width = 20
            GridColumn5.ZeroIsValid = False
            GridColumn6.DataType = SUControls.SUGridColumnDataType.ncDate
            GridColumn6.Header = "Data"
            GridColumn6.Length = 6
            GridColumn6.Mask = "DD/MM/YYYY"
            GridColumn6.Scrollbar = SUControls.SUGridScrollBar.sbNone
            GridColumn6.VListStyle = 0
            GridColumn6.Width = 10
            GridColumn6.ZeroIsValid = False
            Layout1.Columns.Add(GridColumn3)
            Layout1.Columns.Add(GridColumn4)
            Layout1.Columns.Add(GridColumn5)
            Layout1.Columns.Add(GridColumn6)
            Me.tgrEditalHom.Layouts.Add(Layout1)
            Me.tgrEditalHom.LineInsertType = SUControls.SUGridLineInsertType.ltBelow
            Me.tgrEditalHom.Location = New System.Drawing.Point(40, 235)
            Me.tgrEditalHom.Name = "tgrEditalHom"
            Me.tgrEditalHom.Size = New System.Drawing.Size(425, 88)
            Me.tgrEditalHom.TabIndex = 1
            '
            'sbbButtonBar
            '
            Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
            Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
            Button4.AccessKey = "G"
            Button4.Default = True
            Button4.Text = "Grava"
            Button5.AccessKey = "E"
            Button5.CausesValidation = False
            Button5.Default = True
            Button5.Text = "Exclui"
            Button6.AccessKey = "L"
            Button6.CausesValidation = False
            Button6.Default = True
            Button6.Text = "Limpa"
            Me.sbbButtonBar.Buttons.Add(Button4)
            Me.sbbButtonBar.Buttons.Add(Button5)
            Me.sbbButtonBar.Buttons.Add(Button6)
            Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
            Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.sbbButtonBar.KeyPreview = True
            Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
            Me.sbbButtonBar.Name = "sbbButtonBar"
            Me.sbbButtonBar.Size = New System.Drawing.Size(497, 39)
            Me.sbbButtonBar.TabIndex = 5
            '
            'Label3
            '
            Me.Label3.BackColor = System.Drawing.SystemColors.Control
            Me.Label3.BackStyle = VB6BackStyleConstants.vbTransparent
            Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
            Me.Label3.Location = New System.Drawing.Point(40, 211)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(161, 17)
            Me.Label3.TabIndex = 6
            Me.Label3.Text = "Editais de Homologação:"
            '
            'Label1
            '
            Me.Label1.BackColor = System.Drawing.SystemColors.Control
            Me.Label1.BackStyle = VB6BackStyleConstants.vbTransparent
            Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
            Me.Label1.Location = New System.Drawing.Point(40, 75)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(121, 17)
            Me.Label1.TabIndex = 7
            Me.Label1.Text = "Editais de Abertura:"
            '
            'lbldsConcurso
            '
            Me.lbldsConcurso.BackColor = System.Drawing.SystemColors.Control
            Me.lbldsConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lbldsConcurso.ForeColor = System.Drawing.SystemColors.ControlText
            Me.lbldsConcurso.Location = New System.Drawing.Point(187, 43)
            Me.lbldsConcurso.Name = "lbldsConcurso"
            Me.lbldsConcurso.Size = New System.Drawing.Size(298, 18)
            Me.lbldsConcurso.TabIndex = 8
            '
            'frmSELLEBEXDadosConcurso
            '
            Me.AutoRedraw = True
            Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
            Me.CancelButton = Me.sbbButtonBar
            Me.ClientSize = New System.Drawing.Size(497, 360)
            Me.Controls.Add(Me.sbbButtonBar)
            Me.Controls.Add(Me.tgrEditalAbertura)
            Me.Controls.Add(Me.cmdConsultaUltimoConcurso)
            Me.Controls.Add(Me.cmdConsultaPrimeiroConcurso)
            Me.Controls.Add(Me.cmdConsultaConcursoAnterior)
            Me.Controls.Add(Me.cmdConsultaProximoConcurso)
            Me.Controls.Add(Me.mskcdConcurso)
            Me.Controls.Add(Me.tgrEditalHom)
            Me.Controls.Add(Me.Label3)
            Me.Controls.Add(Me.Label1)
            Me.Controls.Add(Me.lbldsConcurso)
            Me.HelpContextID = 243000
            Me.KeyPreview = True
            Me.Location = New System.Drawing.Point(117, 107)
            Me.MaxButton = False
            Me.MDIChild = True
            Me.Name = "frmtcrsDadosConcurso"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            Me.Text = "Dados de Concurso"
            CType(Me.tgrEditalAbertura, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.mskcdConcurso, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.tgrEditalHom, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub
    Public WithEvents tgrEditalAbertura As SUControls.SUGrid
    Public WithEvents cmdConsultaUltimoConcurso As SUControls.SUFocusButton
    Public WithEvents cmdConsultaPrimeiroConcurso As SUControls.SUFocusButton
    Public WithEvents cmdConsultaConcursoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdConsultaProximoConcurso As SUControls.SUFocusButton
    Public WithEvents mskcdConcurso As SUControls.SUMask
    Public WithEvents tgrEditalHom As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lbldsConcurso As SUControls.SULabel
End Class
