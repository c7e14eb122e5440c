Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoAposentadoria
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

    Public WithEvents cmdUltimoTipoAposentadoria As SuControls.SUFocusButton
    Public WithEvents txtdsAbreviada As SuControls.SUMask
    Public WithEvents cmdProximoTipoAposentadoria As SuControls.SUFocusButton
    Public WithEvents cmdTipoAposentadoriaAnterior As SuControls.SUFocusButton
    Public WithEvents cmdPrimeiroTipoAposentadoria As SuControls.SUFocusButton
    Public WithEvents mskcdTipoAposentadoria As SuControls.SUMask
    Public WithEvents sbbButtonBar As SuControls.SUButtonBar
    Public WithEvents txtdsTipoAposentadoria As SuControls.SUMask

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoAposentadoria))
        Dim SuButtonBarButton1 As SuControls.SUButtonBarButton = New SuControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SuControls.SUButtonBarButton = New SuControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SuControls.SUButtonBarButton = New SuControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SuControls.SUButtonBarButton = New SuControls.SUButtonBarButton()
        Me.cmdUltimoTipoAposentadoria = New SuControls.SUFocusButton()
        Me.txtdsAbreviada = New SuControls.SUMask()
        Me.cmdProximoTipoAposentadoria = New SuControls.SUFocusButton()
        Me.cmdTipoAposentadoriaAnterior = New SuControls.SUFocusButton()
        Me.cmdPrimeiroTipoAposentadoria = New SuControls.SUFocusButton()
        Me.mskcdTipoAposentadoria = New SuControls.SUMask()
        Me.sbbButtonBar = New SuControls.SUButtonBar()
        Me.txtdsTipoAposentadoria = New SuControls.SUMask()
        CType(Me.txtdsAbreviada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsTipoAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimoTipoAposentadoria
        '
        Me.cmdUltimoTipoAposentadoria.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoTipoAposentadoria.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoTipoAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTipoAposentadoria.Image = CType(resources.GetObject("cmdUltimoTipoAposentadoria.Image"), System.Drawing.Image)
        Me.cmdUltimoTipoAposentadoria.Location = New System.Drawing.Point(211, 53)
        Me.cmdUltimoTipoAposentadoria.Name = "cmdUltimoTipoAposentadoria"
        Me.cmdUltimoTipoAposentadoria.Picture = CType(resources.GetObject("cmdUltimoTipoAposentadoria.Picture"), System.Drawing.Image)
        Me.cmdUltimoTipoAposentadoria.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoTipoAposentadoria.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoTipoAposentadoria.TabIndex = 7
        Me.cmdUltimoTipoAposentadoria.TabStop = False
        Me.cmdUltimoTipoAposentadoria.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoTipoAposentadoria.UseVisualStyleBackColor = False
        '
        'txtdsAbreviada
        '
        Me.txtdsAbreviada.Caption = "Descrição Abreviada:"
        Me.txtdsAbreviada.ConsiderNullAsZero = False
        Me.txtdsAbreviada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsAbreviada.KeyPreview = True
        Me.txtdsAbreviada.Location = New System.Drawing.Point(7, 108)
        Me.txtdsAbreviada.MaxLength = 15
        Me.txtdsAbreviada.Name = "txtdsAbreviada"
        Me.txtdsAbreviada.Size = New System.Drawing.Size(423, 20)
        Me.txtdsAbreviada.TabIndex = 2
        '
        'cmdProximoTipoAposentadoria
        '
        Me.cmdProximoTipoAposentadoria.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoTipoAposentadoria.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoTipoAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTipoAposentadoria.Image = CType(resources.GetObject("cmdProximoTipoAposentadoria.Image"), System.Drawing.Image)
        Me.cmdProximoTipoAposentadoria.Location = New System.Drawing.Point(195, 53)
        Me.cmdProximoTipoAposentadoria.Name = "cmdProximoTipoAposentadoria"
        Me.cmdProximoTipoAposentadoria.Picture = CType(resources.GetObject("cmdProximoTipoAposentadoria.Picture"), System.Drawing.Image)
        Me.cmdProximoTipoAposentadoria.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTipoAposentadoria.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoTipoAposentadoria.TabIndex = 3
        Me.cmdProximoTipoAposentadoria.TabStop = False
        Me.cmdProximoTipoAposentadoria.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoTipoAposentadoria.UseVisualStyleBackColor = False
        '
        'cmdTipoAposentadoriaAnterior
        '
        Me.cmdTipoAposentadoriaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTipoAposentadoriaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTipoAposentadoriaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTipoAposentadoriaAnterior.Image = CType(resources.GetObject("cmdTipoAposentadoriaAnterior.Image"), System.Drawing.Image)
        Me.cmdTipoAposentadoriaAnterior.Location = New System.Drawing.Point(178, 53)
        Me.cmdTipoAposentadoriaAnterior.Name = "cmdTipoAposentadoriaAnterior"
        Me.cmdTipoAposentadoriaAnterior.Picture = CType(resources.GetObject("cmdTipoAposentadoriaAnterior.Picture"), System.Drawing.Image)
        Me.cmdTipoAposentadoriaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTipoAposentadoriaAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTipoAposentadoriaAnterior.TabIndex = 4
        Me.cmdTipoAposentadoriaAnterior.TabStop = False
        Me.cmdTipoAposentadoriaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTipoAposentadoriaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroTipoAposentadoria
        '
        Me.cmdPrimeiroTipoAposentadoria.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroTipoAposentadoria.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroTipoAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTipoAposentadoria.Image = CType(resources.GetObject("cmdPrimeiroTipoAposentadoria.Image"), System.Drawing.Image)
        Me.cmdPrimeiroTipoAposentadoria.Location = New System.Drawing.Point(161, 53)
        Me.cmdPrimeiroTipoAposentadoria.Name = "cmdPrimeiroTipoAposentadoria"
        Me.cmdPrimeiroTipoAposentadoria.Picture = CType(resources.GetObject("cmdPrimeiroTipoAposentadoria.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTipoAposentadoria.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTipoAposentadoria.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroTipoAposentadoria.TabIndex = 5
        Me.cmdPrimeiroTipoAposentadoria.TabStop = False
        Me.cmdPrimeiroTipoAposentadoria.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroTipoAposentadoria.UseVisualStyleBackColor = False
        '
        'mskcdTipoAposentadoria
        '
        Me.mskcdTipoAposentadoria.Alignment = SuControls.SUMaskAlignment.Right
        Me.mskcdTipoAposentadoria.Caption = "Código:"
        Me.mskcdTipoAposentadoria.ConsiderNullAsZero = False
        Me.mskcdTipoAposentadoria.DataType = SuControls.SUMaskDataType.Number
        Me.mskcdTipoAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoAposentadoria.HelpButton = True
        Me.mskcdTipoAposentadoria.KeyPreview = True
        Me.mskcdTipoAposentadoria.Location = New System.Drawing.Point(75, 52)
        Me.mskcdTipoAposentadoria.Mask = "#0"
        Me.mskcdTipoAposentadoria.Name = "mskcdTipoAposentadoria"
        Me.mskcdTipoAposentadoria.Scrollbars = SuControls.SUMaskScrollbars.Both
        Me.mskcdTipoAposentadoria.Size = New System.Drawing.Size(86, 20)
        Me.mskcdTipoAposentadoria.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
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
        SuButtonBarButton3.CausesValidation = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(456, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'txtdsTipoAposentadoria
        '
        Me.txtdsTipoAposentadoria.Caption = "Descrição:"
        Me.txtdsTipoAposentadoria.ConsiderNullAsZero = False
        Me.txtdsTipoAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTipoAposentadoria.KeyPreview = True
        Me.txtdsTipoAposentadoria.Location = New System.Drawing.Point(59, 80)
        Me.txtdsTipoAposentadoria.MaxLength = 50
        Me.txtdsTipoAposentadoria.Name = "txtdsTipoAposentadoria"
        Me.txtdsTipoAposentadoria.Size = New System.Drawing.Size(371, 20)
        Me.txtdsTipoAposentadoria.TabIndex = 1
        '
        'frmTipoAposentadoria
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(456, 145)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdUltimoTipoAposentadoria)
        Me.Controls.Add(Me.txtdsAbreviada)
        Me.Controls.Add(Me.cmdProximoTipoAposentadoria)
        Me.Controls.Add(Me.cmdTipoAposentadoriaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTipoAposentadoria)
        Me.Controls.Add(Me.mskcdTipoAposentadoria)
        Me.Controls.Add(Me.txtdsTipoAposentadoria)
        Me.HelpContextID = 215000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(328, 341)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoAposentadoria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Aposentadoria"
        CType(Me.txtdsAbreviada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsTipoAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
