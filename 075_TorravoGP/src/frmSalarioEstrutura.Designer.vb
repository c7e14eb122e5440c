<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSalarioEstrutura
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrSalarioEstrutura)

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

    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents trgNivel As SUControls.SUGrid
    Public WithEvents TxtMascara As SUControls.SUMask
    Public WithEvents cmdProximoOrganograma As SUControls.SUFocusButton
    Public WithEvents cmdOrganogramaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroOrganograma As SUControls.SUFocusButton
    Public WithEvents cmdUltimoOrganograma As SUControls.SUFocusButton
    Public WithEvents mskcdEstrutura As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsEstrutura As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSalarioEstrutura))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.trgNivel = New SUControls.SUGrid()
        Me.TxtMascara = New SUControls.SUMask()
        Me.cmdProximoOrganograma = New SUControls.SUFocusButton()
        Me.cmdOrganogramaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroOrganograma = New SUControls.SUFocusButton()
        Me.cmdUltimoOrganograma = New SUControls.SUFocusButton()
        Me.mskcdEstrutura = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsEstrutura = New SUControls.SUMask()
        Me.Label2 = New SUControls.SULabel()
        Me.Frame1.SuspendLayout()
        CType(Me.trgNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtMascara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEstrutura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsEstrutura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.trgNivel)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(19, 112)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(450, 180)
        Me.Frame1.TabIndex = 10
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Descrição do Nível"
        '
        'trgNivel
        '
        Me.trgNivel.AutoRedraw = True
        Me.trgNivel.Editable = True
        Me.trgNivel.FillStyle = VBLibrary.VBRUN.FillStyleConstants.Solid
        Me.trgNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgNivel.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.RightJustify
        SUGridColumn1.Header = "Nível"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        SUGridColumn1.Length = 2
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.vlsNone
        SUGridColumn1.Width = 6
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn2.Header = "Máscara"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn2.Length = 10
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridColumn2.ToolTipType = SUControls.SUGridToolTipType.tttOver
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.vlsNone
        SUGridColumn2.Width = 10
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 30
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn3.VList.Add(SUGridVListItem1)
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.vlsNone
        SUGridColumn3.Width = 36
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgNivel.Layouts.Add(SUGridLayout1)
        Me.trgNivel.LineInsertType = SUControls.SUGridLineInsertType.MoveBelow
        Me.trgNivel.Location = New System.Drawing.Point(7, 15)
        Me.trgNivel.Name = "trgNivel"
        Me.trgNivel.RemoveEmptyRowOnExit = True
        Me.trgNivel.Size = New System.Drawing.Size(436, 160)
        Me.trgNivel.TabIndex = 11
        '
        'TxtMascara
        '
        Me.TxtMascara.Caption = "Máscara:"
        Me.TxtMascara.ConsiderNullAsZero = False
        Me.TxtMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMascara.KeyPreview = True
        Me.TxtMascara.Location = New System.Drawing.Point(39, 89)
        Me.TxtMascara.MaxLength = 50
        Me.TxtMascara.Name = "TxtMascara"
        Me.TxtMascara.Size = New System.Drawing.Size(429, 20)
        Me.TxtMascara.StringCase = SUControls.SUMaskStringCase.UpperCase
        Me.TxtMascara.TabIndex = 2
        '
        'cmdProximoOrganograma
        '
        Me.cmdProximoOrganograma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoOrganograma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoOrganograma.Image = CType(resources.GetObject("cmdProximoOrganograma.Image"), System.Drawing.Image)
        Me.cmdProximoOrganograma.Location = New System.Drawing.Point(182, 39)
        Me.cmdProximoOrganograma.Name = "cmdProximoOrganograma"
        Me.cmdProximoOrganograma.Picture = CType(resources.GetObject("cmdProximoOrganograma.Picture"), System.Drawing.Image)
        Me.cmdProximoOrganograma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoOrganograma.Style = VBLibrary.VBRUN.ButtonConstants.Graphical
        Me.cmdProximoOrganograma.TabIndex = 3
        Me.cmdProximoOrganograma.TabStop = False
        Me.cmdProximoOrganograma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoOrganograma.UseVisualStyleBackColor = False
        '
        'cmdOrganogramaAnterior
        '
        Me.cmdOrganogramaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdOrganogramaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOrganogramaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOrganogramaAnterior.Image = CType(resources.GetObject("cmdOrganogramaAnterior.Image"), System.Drawing.Image)
        Me.cmdOrganogramaAnterior.Location = New System.Drawing.Point(165, 39)
        Me.cmdOrganogramaAnterior.Name = "cmdOrganogramaAnterior"
        Me.cmdOrganogramaAnterior.Picture = CType(resources.GetObject("cmdOrganogramaAnterior.Picture"), System.Drawing.Image)
        Me.cmdOrganogramaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdOrganogramaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.Graphical
        Me.cmdOrganogramaAnterior.TabIndex = 4
        Me.cmdOrganogramaAnterior.TabStop = False
        Me.cmdOrganogramaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOrganogramaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroOrganograma
        '
        Me.cmdPrimeiroOrganograma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroOrganograma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroOrganograma.Image = CType(resources.GetObject("cmdPrimeiroOrganograma.Image"), System.Drawing.Image)
        Me.cmdPrimeiroOrganograma.Location = New System.Drawing.Point(150, 39)
        Me.cmdPrimeiroOrganograma.Name = "cmdPrimeiroOrganograma"
        Me.cmdPrimeiroOrganograma.Picture = CType(resources.GetObject("cmdPrimeiroOrganograma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroOrganograma.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroOrganograma.Style = VBLibrary.VBRUN.ButtonConstants.Graphical
        Me.cmdPrimeiroOrganograma.TabIndex = 9
        Me.cmdPrimeiroOrganograma.TabStop = False
        Me.cmdPrimeiroOrganograma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroOrganograma.UseVisualStyleBackColor = False
        '
        'cmdUltimoOrganograma
        '
        Me.cmdUltimoOrganograma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoOrganograma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoOrganograma.Image = CType(resources.GetObject("cmdUltimoOrganograma.Image"), System.Drawing.Image)
        Me.cmdUltimoOrganograma.Location = New System.Drawing.Point(199, 39)
        Me.cmdUltimoOrganograma.Name = "cmdUltimoOrganograma"
        Me.cmdUltimoOrganograma.Picture = CType(resources.GetObject("cmdUltimoOrganograma.Picture"), System.Drawing.Image)
        Me.cmdUltimoOrganograma.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoOrganograma.Style = VBLibrary.VBRUN.ButtonConstants.Graphical
        Me.cmdUltimoOrganograma.TabIndex = 5
        Me.cmdUltimoOrganograma.TabStop = False
        Me.cmdUltimoOrganograma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoOrganograma.UseVisualStyleBackColor = False
        '
        'mskcdEstrutura
        '
        Me.mskcdEstrutura.Alignment = SUControls.SUMaskAlignment.Auto
        Me.mskcdEstrutura.Caption = "Código:"
        Me.mskcdEstrutura.ConsiderNullAsZero = False
        Me.mskcdEstrutura.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEstrutura.HelpButton = True
        Me.mskcdEstrutura.KeyPreview = True
        Me.mskcdEstrutura.Location = New System.Drawing.Point(47, 39)
        Me.mskcdEstrutura.Mask = "###0"
        Me.mskcdEstrutura.Name = "mskcdEstrutura"
        Me.mskcdEstrutura.Scrollbars = SUControls.SUMaskScrollbars.CenterAlignScrollBars
        Me.mskcdEstrutura.Size = New System.Drawing.Size(101, 20)
        Me.mskcdEstrutura.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.AlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(489, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'txtdsEstrutura
        '
        Me.txtdsEstrutura.ConsiderNullAsZero = False
        Me.txtdsEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsEstrutura.KeyPreview = True
        Me.txtdsEstrutura.Location = New System.Drawing.Point(91, 63)
        Me.txtdsEstrutura.MaxLength = 30
        Me.txtdsEstrutura.Name = "txtdsEstrutura"
        Me.txtdsEstrutura.Size = New System.Drawing.Size(377, 20)
        Me.txtdsEstrutura.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(20, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 17)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Descrição:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSalarioEstrutura
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(489, 300)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.TxtMascara)
        Me.Controls.Add(Me.cmdProximoOrganograma)
        Me.Controls.Add(Me.cmdOrganogramaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroOrganograma)
        Me.Controls.Add(Me.cmdUltimoOrganograma)
        Me.Controls.Add(Me.mskcdEstrutura)
        Me.Controls.Add(Me.txtdsEstrutura)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 282000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(453, 443)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSalarioEstrutura"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Estrutura Salarial"
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtMascara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEstrutura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsEstrutura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
