<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoAto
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

    'Exigido pelos Windows Forms
    Private components As System.ComponentModel.IContainer


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        MyBase.ObjectIsInitializing = True
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        MyBase.ObjectIsInitializing = False

    End Sub

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoAto))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdTipoMovimentoAto = New SUControls.SUMask()
        Me.cmdProximoForma = New SUControls.SUFocusButton()
        Me.cmdFormaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroForma = New SUControls.SUFocusButton()
        Me.cmdUltimoForma = New SUControls.SUFocusButton()
        Me.mskcdAtoPessoal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsAtoPessoal = New SUControls.SUMask()
        CType(Me.mskcdTipoMovimentoAto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAtoPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsAtoPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdTipoMovimentoAto
        '
        Me.mskcdTipoMovimentoAto.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskcdTipoMovimentoAto.Caption = "Tipo de Movimento:"
        Me.mskcdTipoMovimentoAto.ConsiderNullAsZero = False
        Me.mskcdTipoMovimentoAto.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdTipoMovimentoAto.DescriptionLength = 35
        Me.mskcdTipoMovimentoAto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMovimentoAto.HelpButton = True
        Me.mskcdTipoMovimentoAto.KeyPreview = True
        Me.mskcdTipoMovimentoAto.Location = New System.Drawing.Point(1, 92)
        Me.mskcdTipoMovimentoAto.Mask = "###0"
        Me.mskcdTipoMovimentoAto.Name = "mskcdTipoMovimentoAto"
        Me.mskcdTipoMovimentoAto.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdTipoMovimentoAto.Size = New System.Drawing.Size(557, 20)
        Me.mskcdTipoMovimentoAto.TabIndex = 2
        '
        'cmdProximoForma
        '
        Me.cmdProximoForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoForma.Image = CType(resources.GetObject("cmdProximoForma.Image"), System.Drawing.Image)
        Me.cmdProximoForma.Location = New System.Drawing.Point(197, 44)
        Me.cmdProximoForma.Name = "cmdProximoForma"
        Me.cmdProximoForma.Picture = CType(resources.GetObject("cmdProximoForma.Picture"), System.Drawing.Image)
        Me.cmdProximoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoForma.TabIndex = 3
        Me.cmdProximoForma.TabStop = False
        Me.cmdProximoForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoForma.UseVisualStyleBackColor = False
        '
        'cmdFormaAnterior
        '
        Me.cmdFormaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFormaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFormaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaAnterior.Image = CType(resources.GetObject("cmdFormaAnterior.Image"), System.Drawing.Image)
        Me.cmdFormaAnterior.Location = New System.Drawing.Point(181, 44)
        Me.cmdFormaAnterior.Name = "cmdFormaAnterior"
        Me.cmdFormaAnterior.Picture = CType(resources.GetObject("cmdFormaAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFormaAnterior.TabIndex = 4
        Me.cmdFormaAnterior.TabStop = False
        Me.cmdFormaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFormaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroForma
        '
        Me.cmdPrimeiroForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroForma.Image = CType(resources.GetObject("cmdPrimeiroForma.Image"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Location = New System.Drawing.Point(166, 44)
        Me.cmdPrimeiroForma.Name = "cmdPrimeiroForma"
        Me.cmdPrimeiroForma.Picture = CType(resources.GetObject("cmdPrimeiroForma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroForma.TabIndex = 5
        Me.cmdPrimeiroForma.TabStop = False
        Me.cmdPrimeiroForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroForma.UseVisualStyleBackColor = False
        '
        'cmdUltimoForma
        '
        Me.cmdUltimoForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoForma.Image = CType(resources.GetObject("cmdUltimoForma.Image"), System.Drawing.Image)
        Me.cmdUltimoForma.Location = New System.Drawing.Point(213, 44)
        Me.cmdUltimoForma.Name = "cmdUltimoForma"
        Me.cmdUltimoForma.Picture = CType(resources.GetObject("cmdUltimoForma.Picture"), System.Drawing.Image)
        Me.cmdUltimoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoForma.TabIndex = 6
        Me.cmdUltimoForma.TabStop = False
        Me.cmdUltimoForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoForma.UseVisualStyleBackColor = False
        '
        'mskcdAtoPessoal
        '
        Me.mskcdAtoPessoal.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskcdAtoPessoal.Caption = "Código:"
        Me.mskcdAtoPessoal.ConsiderNullAsZero = False
        Me.mskcdAtoPessoal.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdAtoPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAtoPessoal.HelpButton = True
        Me.mskcdAtoPessoal.KeyPreview = True
        Me.mskcdAtoPessoal.Location = New System.Drawing.Point(61, 44)
        Me.mskcdAtoPessoal.Mask = "###0"
        Me.mskcdAtoPessoal.Name = "mskcdAtoPessoal"
        Me.mskcdAtoPessoal.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdAtoPessoal.Size = New System.Drawing.Size(104, 20)
        Me.mskcdAtoPessoal.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(582, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'txtDsAtoPessoal
        '
        Me.txtDsAtoPessoal.Caption = "Descrição:"
        Me.txtDsAtoPessoal.ConsiderNullAsZero = False
        Me.txtDsAtoPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsAtoPessoal.KeyPreview = True
        Me.txtDsAtoPessoal.Location = New System.Drawing.Point(45, 68)
        Me.txtDsAtoPessoal.MaxLength = 50
        Me.txtDsAtoPessoal.Name = "txtDsAtoPessoal"
        Me.txtDsAtoPessoal.Size = New System.Drawing.Size(425, 20)
        Me.txtDsAtoPessoal.TabIndex = 1
        '
        'frmTipoAto
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(582, 124)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdTipoMovimentoAto)
        Me.Controls.Add(Me.cmdProximoForma)
        Me.Controls.Add(Me.cmdFormaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroForma)
        Me.Controls.Add(Me.cmdUltimoForma)
        Me.Controls.Add(Me.mskcdAtoPessoal)
        Me.Controls.Add(Me.txtDsAtoPessoal)
        Me.HelpContextID = 304000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(433, 377)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoAto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo do Ato Legal"
        CType(Me.mskcdTipoMovimentoAto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAtoPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsAtoPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdTipoMovimentoAto As SUControls.SUMask
    Public WithEvents cmdProximoForma As SUControls.SUFocusButton
    Public WithEvents cmdFormaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroForma As SUControls.SUFocusButton
    Public WithEvents cmdUltimoForma As SUControls.SUFocusButton
    Public WithEvents mskcdAtoPessoal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsAtoPessoal As SUControls.SUMask
End Class
