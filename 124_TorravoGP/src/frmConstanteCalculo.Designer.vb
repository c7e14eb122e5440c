Imports VBLibrary.Events
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConstanteCalculo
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConstanteCalculo))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.panImprime = New SUControls.SUPictureBox()
        Me.btnImprimeFrame = New SUControls.SUCommandButton()
        Me.fraImprime = New SUControls.SUFrame()
        Me.mskcdGrupoImp = New SUControls.SUMask()
        Me.cmdCancelImporta = New SUControls.SUCommandButton()
        Me.mskcdGrupoConstCalculo = New SUControls.SUMask()
        Me.chkNegativo = New SUControls.SUCheckBox()
        Me.mskVlConstante = New SUControls.SUMask()
        Me.cmdProximoConstanteCalculo = New SUControls.SUFocusButton()
        Me.cmdConstanteCalculoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroConstanteCalculo = New SUControls.SUFocusButton()
        Me.cmdUltimoConstanteCalculo = New SUControls.SUFocusButton()
        Me.mskcdConstanteCalculo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsConstanteCalculo = New SUControls.SUMask()
        CType(Me.panImprime,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panImprime.SuspendLayout
        Me.fraImprime.SuspendLayout
        CType(Me.mskcdGrupoImp,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskcdGrupoConstCalculo,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskVlConstante,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskcdConstanteCalculo,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtdsConstanteCalculo,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'panImprime
        '
        Me.panImprime.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.panImprime.BackColor = System.Drawing.SystemColors.Control
        Me.panImprime.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.panImprime.CausesValidation = false
        Me.panImprime.Controls.Add(Me.btnImprimeFrame)
        Me.panImprime.Controls.Add(Me.fraImprime)
        Me.panImprime.Controls.Add(Me.cmdCancelImporta)
        Me.panImprime.DoubleBuffered = true
        Me.panImprime.DrawStyle = VBLibrary.VBRUN.DrawStyleConstants.vbInsideSolid
        Me.panImprime.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.panImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.panImprime.ForeColor = System.Drawing.SystemColors.Control
        Me.panImprime.Location = New System.Drawing.Point(100, 45)
        Me.panImprime.Name = "panImprime"
        Me.panImprime.Size = New System.Drawing.Size(289, 121)
        Me.panImprime.TabIndex = 5
        Me.panImprime.Visible = false
        '
        'btnImprimeFrame
        '
        Me.btnImprimeFrame.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnImprimeFrame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!)
        Me.btnImprimeFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnImprimeFrame.Location = New System.Drawing.Point(102, 84)
        Me.btnImprimeFrame.Name = "btnImprimeFrame"
        Me.btnImprimeFrame.Size = New System.Drawing.Size(77, 23)
        Me.btnImprimeFrame.TabIndex = 10
        Me.btnImprimeFrame.Text = "O&K"
        Me.btnImprimeFrame.UseVisualStyleBackColor = false
        '
        'fraImprime
        '
        Me.fraImprime.BackColor = System.Drawing.SystemColors.Control
        Me.fraImprime.Controls.Add(Me.mskcdGrupoImp)
        Me.fraImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.fraImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImprime.Location = New System.Drawing.Point(8, 12)
        Me.fraImprime.Name = "fraImprime"
        Me.fraImprime.Size = New System.Drawing.Size(273, 61)
        Me.fraImprime.TabIndex = 6
        Me.fraImprime.TabStop = false
        Me.fraImprime.Text = "Selecione"
        '
        'mskcdGrupoImp
        '
        Me.mskcdGrupoImp.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdGrupoImp.Caption = "Grupo Constante:"
        Me.mskcdGrupoImp.ConsiderNullAsZero = false
        Me.mskcdGrupoImp.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdGrupoImp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskcdGrupoImp.HelpButton = true
        Me.mskcdGrupoImp.KeyPreview = true
        Me.mskcdGrupoImp.Location = New System.Drawing.Point(40, 20)
        Me.mskcdGrupoImp.Mask = "###0"
        Me.mskcdGrupoImp.Name = "mskcdGrupoImp"
        Me.mskcdGrupoImp.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskcdGrupoImp.Size = New System.Drawing.Size(150, 20)
        Me.mskcdGrupoImp.TabIndex = 7
        '
        'cmdCancelImporta
        '
        Me.cmdCancelImporta.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelImporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdCancelImporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelImporta.Location = New System.Drawing.Point(200, 84)
        Me.cmdCancelImporta.Name = "cmdCancelImporta"
        Me.cmdCancelImporta.Size = New System.Drawing.Size(77, 23)
        Me.cmdCancelImporta.TabIndex = 9
        Me.cmdCancelImporta.Text = "&Cancel"
        Me.cmdCancelImporta.UseVisualStyleBackColor = false
        '
        'mskcdGrupoConstCalculo
        '
        Me.mskcdGrupoConstCalculo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdGrupoConstCalculo.Caption = "Grupo da Constante de Cálculo:"
        Me.mskcdGrupoConstCalculo.ConsiderNullAsZero = false
        Me.mskcdGrupoConstCalculo.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdGrupoConstCalculo.DescriptionLength = 20
        Me.mskcdGrupoConstCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskcdGrupoConstCalculo.HelpButton = true
        Me.mskcdGrupoConstCalculo.KeyPreview = true
        Me.mskcdGrupoConstCalculo.Location = New System.Drawing.Point(9, 44)
        Me.mskcdGrupoConstCalculo.Mask = "###0"
        Me.mskcdGrupoConstCalculo.Name = "mskcdGrupoConstCalculo"
        Me.mskcdGrupoConstCalculo.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskcdGrupoConstCalculo.Size = New System.Drawing.Size(447, 20)
        Me.mskcdGrupoConstCalculo.TabIndex = 0
        '
        'chkNegativo
        '
        Me.chkNegativo.BackColor = System.Drawing.SystemColors.Control
        Me.chkNegativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkNegativo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNegativo.Location = New System.Drawing.Point(297, 132)
        Me.chkNegativo.Name = "chkNegativo"
        Me.chkNegativo.Size = New System.Drawing.Size(92, 18)
        Me.chkNegativo.TabIndex = 4
        Me.chkNegativo.Text = "&Negativo"
        Me.chkNegativo.UseVisualStyleBackColor = false
        '
        'mskVlConstante
        '
        Me.mskVlConstante.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskVlConstante.Caption = "Valor:"
        Me.mskVlConstante.ConsiderNullAsZero = false
        Me.mskVlConstante.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskVlConstante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskVlConstante.KeyPreview = true
        Me.mskVlConstante.Location = New System.Drawing.Point(133, 130)
        Me.mskVlConstante.Mask = "#######0,0000000"
        Me.mskVlConstante.Name = "mskVlConstante"
        Me.mskVlConstante.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskVlConstante.Size = New System.Drawing.Size(156, 20)
        Me.mskVlConstante.TabIndex = 3
        '
        'cmdProximoConstanteCalculo
        '
        Me.cmdProximoConstanteCalculo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoConstanteCalculo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoConstanteCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdProximoConstanteCalculo.Image = CType(resources.GetObject("cmdProximoConstanteCalculo.Image"),System.Drawing.Image)
        Me.cmdProximoConstanteCalculo.Location = New System.Drawing.Point(261, 71)
        Me.cmdProximoConstanteCalculo.Name = "cmdProximoConstanteCalculo"
        Me.cmdProximoConstanteCalculo.Picture = CType(resources.GetObject("cmdProximoConstanteCalculo.Picture"),System.Drawing.Image)
        Me.cmdProximoConstanteCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoConstanteCalculo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoConstanteCalculo.TabIndex = 14
        Me.cmdProximoConstanteCalculo.TabStop = false
        Me.cmdProximoConstanteCalculo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoConstanteCalculo.UseVisualStyleBackColor = false
        '
        'cmdConstanteCalculoAnterior
        '
        Me.cmdConstanteCalculoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConstanteCalculoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConstanteCalculoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdConstanteCalculoAnterior.Image = CType(resources.GetObject("cmdConstanteCalculoAnterior.Image"),System.Drawing.Image)
        Me.cmdConstanteCalculoAnterior.Location = New System.Drawing.Point(244, 71)
        Me.cmdConstanteCalculoAnterior.Name = "cmdConstanteCalculoAnterior"
        Me.cmdConstanteCalculoAnterior.Picture = CType(resources.GetObject("cmdConstanteCalculoAnterior.Picture"),System.Drawing.Image)
        Me.cmdConstanteCalculoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdConstanteCalculoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConstanteCalculoAnterior.TabIndex = 13
        Me.cmdConstanteCalculoAnterior.TabStop = false
        Me.cmdConstanteCalculoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConstanteCalculoAnterior.UseVisualStyleBackColor = false
        '
        'cmdPrimeiroConstanteCalculo
        '
        Me.cmdPrimeiroConstanteCalculo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroConstanteCalculo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroConstanteCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdPrimeiroConstanteCalculo.Image = CType(resources.GetObject("cmdPrimeiroConstanteCalculo.Image"),System.Drawing.Image)
        Me.cmdPrimeiroConstanteCalculo.Location = New System.Drawing.Point(227, 71)
        Me.cmdPrimeiroConstanteCalculo.Name = "cmdPrimeiroConstanteCalculo"
        Me.cmdPrimeiroConstanteCalculo.Picture = CType(resources.GetObject("cmdPrimeiroConstanteCalculo.Picture"),System.Drawing.Image)
        Me.cmdPrimeiroConstanteCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroConstanteCalculo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroConstanteCalculo.TabIndex = 12
        Me.cmdPrimeiroConstanteCalculo.TabStop = false
        Me.cmdPrimeiroConstanteCalculo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroConstanteCalculo.UseVisualStyleBackColor = false
        '
        'cmdUltimoConstanteCalculo
        '
        Me.cmdUltimoConstanteCalculo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoConstanteCalculo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoConstanteCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdUltimoConstanteCalculo.Image = CType(resources.GetObject("cmdUltimoConstanteCalculo.Image"),System.Drawing.Image)
        Me.cmdUltimoConstanteCalculo.Location = New System.Drawing.Point(278, 71)
        Me.cmdUltimoConstanteCalculo.Name = "cmdUltimoConstanteCalculo"
        Me.cmdUltimoConstanteCalculo.Picture = CType(resources.GetObject("cmdUltimoConstanteCalculo.Picture"),System.Drawing.Image)
        Me.cmdUltimoConstanteCalculo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoConstanteCalculo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoConstanteCalculo.TabIndex = 15
        Me.cmdUltimoConstanteCalculo.TabStop = false
        Me.cmdUltimoConstanteCalculo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoConstanteCalculo.UseVisualStyleBackColor = false
        '
        'mskcdConstanteCalculo
        '
        Me.mskcdConstanteCalculo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdConstanteCalculo.Caption = "Constante de Cálculo:"
        Me.mskcdConstanteCalculo.ConsiderNullAsZero = false
        Me.mskcdConstanteCalculo.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdConstanteCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskcdConstanteCalculo.HelpButton = true
        Me.mskcdConstanteCalculo.KeyPreview = true
        Me.mskcdConstanteCalculo.Location = New System.Drawing.Point(57, 71)
        Me.mskcdConstanteCalculo.Mask = "###0"
        Me.mskcdConstanteCalculo.Name = "mskcdConstanteCalculo"
        Me.mskcdConstanteCalculo.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskcdConstanteCalculo.Size = New System.Drawing.Size(170, 20)
        Me.mskcdConstanteCalculo.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = true
        SuButtonBarButton1.Enabled = false
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = false
        SuButtonBarButton2.Default = true
        SuButtonBarButton2.Enabled = false
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = false
        SuButtonBarButton3.Default = true
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = false
        SuButtonBarButton4.Default = true
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(493, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'txtdsConstanteCalculo
        '
        Me.txtdsConstanteCalculo.Caption = "Descrição:"
        Me.txtdsConstanteCalculo.ConsiderNullAsZero = false
        Me.txtdsConstanteCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtdsConstanteCalculo.KeyPreview = true
        Me.txtdsConstanteCalculo.Location = New System.Drawing.Point(109, 101)
        Me.txtdsConstanteCalculo.MaxLength = 20
        Me.txtdsConstanteCalculo.Name = "txtdsConstanteCalculo"
        Me.txtdsConstanteCalculo.Size = New System.Drawing.Size(310, 20)
        Me.txtdsConstanteCalculo.TabIndex = 2
        '
        'frmConstanteCalculo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(493, 168)
        Me.Controls.Add(Me.panImprime)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdGrupoConstCalculo)
        Me.Controls.Add(Me.chkNegativo)
        Me.Controls.Add(Me.mskVlConstante)
        Me.Controls.Add(Me.cmdProximoConstanteCalculo)
        Me.Controls.Add(Me.cmdConstanteCalculoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroConstanteCalculo)
        Me.Controls.Add(Me.cmdUltimoConstanteCalculo)
        Me.Controls.Add(Me.mskcdConstanteCalculo)
        Me.Controls.Add(Me.txtdsConstanteCalculo)
        Me.HelpContextID = 99360
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(331, 306)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmConstanteCalculo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTabelasC"
        Me.Text = "Constante de Cálculo"
        CType(Me.panImprime,System.ComponentModel.ISupportInitialize).EndInit
        Me.panImprime.ResumeLayout(false)
        Me.fraImprime.ResumeLayout(false)
        CType(Me.mskcdGrupoImp,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskcdGrupoConstCalculo,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskVlConstante,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskcdConstanteCalculo,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtdsConstanteCalculo,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Public WithEvents panImprime As SUControls.SUPictureBox
    Public WithEvents fraImprime As SUControls.SUFrame
    Public WithEvents mskcdGrupoImp As SUControls.SUMask
    Public WithEvents cmdCancelImporta As SUControls.SUCommandButton
    Public WithEvents mskcdGrupoConstCalculo As SUControls.SUMask
    Public WithEvents chkNegativo As SUControls.SUCheckBox
    Public WithEvents mskVlConstante As SUControls.SUMask
    Public WithEvents cmdProximoConstanteCalculo As SUControls.SUFocusButton
    Public WithEvents cmdConstanteCalculoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroConstanteCalculo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoConstanteCalculo As SUControls.SUFocusButton
    Public WithEvents mskcdConstanteCalculo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsConstanteCalculo As SUControls.SUMask
    Friend WithEvents btnImprimeFrame As SUControls.SUCommandButton
End Class
