<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPAUnidadeMedida
    Inherits SUControls.SUForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPAUnidadeMedida))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdUnidade = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdsUnidade = New SUControls.SUMask()
        Me.mskdsSimbolo = New SUControls.SUMask()
        Me.mskdsGrandeza = New SUControls.SUMask()
        Me.mskdsEquivalencia = New SUControls.SUMask()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskdsUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsSimbolo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsGrandeza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsEquivalencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUnidade.Caption = "Código:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(48, 40)
        Me.mskcdUnidade.Mask = "####"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Size = New System.Drawing.Size(101, 19)
        Me.mskcdUnidade.TabIndex = 0
        Me.mskcdUnidade.Text = ""
        '
        'frmPPAUnidadeMedida
        '
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(408, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'mskdsUnidade
        '
        Me.mskdsUnidade.Caption = "Descrição:"
        Me.mskdsUnidade.ConsiderNullAsZero = False
        Me.mskdsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsUnidade.Location = New System.Drawing.Point(32, 64)
        Me.mskdsUnidade.MaxLength = 50
        Me.mskdsUnidade.Name = "mskdsUnidade"
        Me.mskdsUnidade.Size = New System.Drawing.Size(373, 19)
        Me.mskdsUnidade.TabIndex = 2
        Me.mskdsUnidade.Text = ""
        '
        'mskdsSimbolo
        '
        Me.mskdsSimbolo.Caption = "Símbolo:"
        Me.mskdsSimbolo.ConsiderNullAsZero = False
        Me.mskdsSimbolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsSimbolo.Location = New System.Drawing.Point(40, 88)
        Me.mskdsSimbolo.MaxLength = 15
        Me.mskdsSimbolo.Name = "mskdsSimbolo"
        Me.mskdsSimbolo.Size = New System.Drawing.Size(157, 19)
        Me.mskdsSimbolo.TabIndex = 3
        Me.mskdsSimbolo.Text = ""
        '
        'mskdsGrandeza
        '
        Me.mskdsGrandeza.Caption = "Grandeza:"
        Me.mskdsGrandeza.ConsiderNullAsZero = False
        Me.mskdsGrandeza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsGrandeza.Location = New System.Drawing.Point(32, 112)
        Me.mskdsGrandeza.MaxLength = 15
        Me.mskdsGrandeza.Name = "mskdsGrandeza"
        Me.mskdsGrandeza.Size = New System.Drawing.Size(165, 19)
        Me.mskdsGrandeza.TabIndex = 4
        Me.mskdsGrandeza.Text = ""
        '
        'mskdsEquivalencia
        '
        Me.mskdsEquivalencia.Caption = "Equivalência:"
        Me.mskdsEquivalencia.ConsiderNullAsZero = False
        Me.mskdsEquivalencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsEquivalencia.Location = New System.Drawing.Point(20, 136)
        Me.mskdsEquivalencia.MaxLength = 30
        Me.mskdsEquivalencia.Name = "mskdsEquivalencia"
        Me.mskdsEquivalencia.Size = New System.Drawing.Size(265, 19)
        Me.mskdsEquivalencia.TabIndex = 5
        Me.mskdsEquivalencia.Text = ""
        '
        'frmPPAUnidadeMedida
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(408, 163)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(254, 412)
        Me.MaxButton = False
        Me.Name = "frmPPAUnidadeMedida"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Unidades de Medida"
        Me.Visible = False
        Me.Controls.Add(Me.mskcdUnidade)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskdsUnidade)
        Me.Controls.Add(Me.mskdsSimbolo)
        Me.Controls.Add(Me.mskdsGrandeza)
        Me.Controls.Add(Me.mskdsEquivalencia)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskdsUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsSimbolo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsGrandeza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsEquivalencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdsUnidade As SUControls.SUMask
    Public WithEvents mskdsSimbolo As SUControls.SUMask
    Public WithEvents mskdsGrandeza As SUControls.SUMask
    Public WithEvents mskdsEquivalencia As SUControls.SUMask
End Class
