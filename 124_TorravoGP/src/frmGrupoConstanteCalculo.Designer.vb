<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrupoConstanteCalculo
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

    Public WithEvents cmdProximoGrupoConstCalculo As SUControls.SUFocusButton
    Public WithEvents cmdGrupoConstCalculoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroGrupoConstCalculo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoGrupoConstCalculo As SUControls.SUFocusButton
    Public WithEvents mskcdGrupoConstCalculo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsGrupoConstCalculo As SUControls.SUMask
    'Observação: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrupoConstanteCalculo))
        Dim SUButtonBarButton17 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton18 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton19 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton20 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdProximoGrupoConstCalculo = New SUControls.SUFocusButton()
        Me.cmdGrupoConstCalculoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroGrupoConstCalculo = New SUControls.SUFocusButton()
        Me.cmdUltimoGrupoConstCalculo = New SUControls.SUFocusButton()
        Me.mskcdGrupoConstCalculo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsGrupoConstCalculo = New SUControls.SUMask()
        CType(Me.mskcdGrupoConstCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsGrupoConstCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoGrupoConstCalculo
        '
        Me.cmdProximoGrupoConstCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoGrupoConstCalculo.Location = New System.Drawing.Point(185, 47)
        Me.cmdProximoGrupoConstCalculo.Name = "cmdProximoGrupoConstCalculo"
        Me.cmdProximoGrupoConstCalculo.Picture = CType(resources.GetObject("cmdProximoGrupoConstCalculo.Picture"), System.Drawing.Image)
        Me.cmdProximoGrupoConstCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoGrupoConstCalculo.TabIndex = 2
        Me.cmdProximoGrupoConstCalculo.TabStop = False
        '
        'cmdGrupoConstCalculoAnterior
        '
        Me.cmdGrupoConstCalculoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrupoConstCalculoAnterior.Location = New System.Drawing.Point(168, 47)
        Me.cmdGrupoConstCalculoAnterior.Name = "cmdGrupoConstCalculoAnterior"
        Me.cmdGrupoConstCalculoAnterior.Picture = CType(resources.GetObject("cmdGrupoConstCalculoAnterior.Picture"), System.Drawing.Image)
        Me.cmdGrupoConstCalculoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdGrupoConstCalculoAnterior.TabIndex = 3
        Me.cmdGrupoConstCalculoAnterior.TabStop = False
        '
        'cmdPrimeiroGrupoConstCalculo
        '
        Me.cmdPrimeiroGrupoConstCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroGrupoConstCalculo.Location = New System.Drawing.Point(153, 47)
        Me.cmdPrimeiroGrupoConstCalculo.Name = "cmdPrimeiroGrupoConstCalculo"
        Me.cmdPrimeiroGrupoConstCalculo.Picture = CType(resources.GetObject("cmdPrimeiroGrupoConstCalculo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroGrupoConstCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroGrupoConstCalculo.TabIndex = 4
        Me.cmdPrimeiroGrupoConstCalculo.TabStop = False
        '
        'cmdUltimoGrupoConstCalculo
        '
        Me.cmdUltimoGrupoConstCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoGrupoConstCalculo.Location = New System.Drawing.Point(202, 47)
        Me.cmdUltimoGrupoConstCalculo.Name = "cmdUltimoGrupoConstCalculo"
        Me.cmdUltimoGrupoConstCalculo.Picture = CType(resources.GetObject("cmdUltimoGrupoConstCalculo.Picture"), System.Drawing.Image)
        Me.cmdUltimoGrupoConstCalculo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoGrupoConstCalculo.TabIndex = 5
        Me.cmdUltimoGrupoConstCalculo.TabStop = False
        '
        'mskcdGrupoConstCalculo
        '
        Me.mskcdGrupoConstCalculo.Alignment = SUControls.SUMaskAlignment.Automatic
        Me.mskcdGrupoConstCalculo.Caption = "Grupo:"
        Me.mskcdGrupoConstCalculo.ConsiderNullAsZero = False
        Me.mskcdGrupoConstCalculo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdGrupoConstCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoConstCalculo.HelpButton = True
        Me.mskcdGrupoConstCalculo.Location = New System.Drawing.Point(51, 47)
        Me.mskcdGrupoConstCalculo.Mask = "###0"
        Me.mskcdGrupoConstCalculo.Name = "mskcdGrupoConstCalculo"
        Me.mskcdGrupoConstCalculo.Scrollbars = SUControls.SUMaskScrollbars.AllScroll
        Me.mskcdGrupoConstCalculo.Size = New System.Drawing.Size(98, 19)
        Me.mskcdGrupoConstCalculo.TabIndex = 0
        Me.mskcdGrupoConstCalculo.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton17)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton18)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton19)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton20)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(486, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'SUButtonBarButton17
        '
        SUButtonBarButton17.AccessKey = "G"
        SUButtonBarButton17.CausesValidation = True
        SUButtonBarButton17.Default = True
        SUButtonBarButton17.Enabled = False
        SUButtonBarButton17.Name = "sbbButtonBar_B01"
        SUButtonBarButton17.SeparatorAfter = False
        SUButtonBarButton17.Tag = ""
        SUButtonBarButton17.Text = "Grava"
        SUButtonBarButton17.Visible = True
        '
        'SUButtonBarButton18
        '
        SUButtonBarButton18.AccessKey = "E"
        SUButtonBarButton18.CausesValidation = False
        SUButtonBarButton18.Default = True
        SUButtonBarButton18.Enabled = False
        SUButtonBarButton18.Name = "sbbButtonBar_B02"
        SUButtonBarButton18.SeparatorAfter = False
        SUButtonBarButton18.Tag = ""
        SUButtonBarButton18.Text = "Exclui"
        SUButtonBarButton18.Visible = True
        '
        'SUButtonBarButton19
        '
        SUButtonBarButton19.AccessKey = "I"
        SUButtonBarButton19.CausesValidation = False
        SUButtonBarButton19.Default = True
        SUButtonBarButton19.Enabled = True
        SUButtonBarButton19.Name = "sbbButtonBar_B03"
        SUButtonBarButton19.SeparatorAfter = False
        SUButtonBarButton19.Tag = ""
        SUButtonBarButton19.Text = "Imprime"
        SUButtonBarButton19.Visible = True
        '
        'SUButtonBarButton20
        '
        SUButtonBarButton20.AccessKey = "L"
        SUButtonBarButton20.CausesValidation = False
        SUButtonBarButton20.Default = True
        SUButtonBarButton20.Enabled = True
        SUButtonBarButton20.Name = "sbbButtonBar_B04"
        SUButtonBarButton20.SeparatorAfter = False
        SUButtonBarButton20.Tag = ""
        SUButtonBarButton20.Text = "Limpa"
        SUButtonBarButton20.Visible = True
        '
        'txtdsGrupoConstCalculo
        '
        Me.txtdsGrupoConstCalculo.Caption = "Descrição:"
        Me.txtdsGrupoConstCalculo.ConsiderNullAsZero = False
        Me.txtdsGrupoConstCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsGrupoConstCalculo.Location = New System.Drawing.Point(32, 77)
        Me.txtdsGrupoConstCalculo.MaxLength = 20
        Me.txtdsGrupoConstCalculo.Name = "txtdsGrupoConstCalculo"
        Me.txtdsGrupoConstCalculo.Size = New System.Drawing.Size(310, 19)
        Me.txtdsGrupoConstCalculo.TabIndex = 1
        Me.txtdsGrupoConstCalculo.Text = ""
        '
        'frmGrupoConstanteCalculo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(486, 131)
        Me.HelpContextID = 496000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(313, 432)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmGrupoConstanteCalculo"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuTabelasC"
        Me.Text = "Grupo da Constante de Cálculo"
        Me.Controls.Add(Me.cmdProximoGrupoConstCalculo)
        Me.Controls.Add(Me.cmdGrupoConstCalculoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroGrupoConstCalculo)
        Me.Controls.Add(Me.cmdUltimoGrupoConstCalculo)
        Me.Controls.Add(Me.mskcdGrupoConstCalculo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsGrupoConstCalculo)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdGrupoConstCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsGrupoConstCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
