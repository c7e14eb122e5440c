Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCotaMeEpp
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCotaMeEpp))
        Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskQuantidadeCota = New SUControls.SUMask
        Me.mskNovaQuantidade = New SUControls.SUMask
        Me.mskPERCENTUAL_COTA = New SUControls.SUMask
        Me.mskQuantidadeItem = New SUControls.SUMask
        Me.fraCalculo = New VBLibrary.VB6SSFrame
        Me.optQuantidade = New SUControls.SUOptionButton
        Me.optFracao = New SUControls.SUOptionButton
        Me.optInteiro = New SUControls.SUOptionButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.mskQuantidadeCota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNovaQuantidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPERCENTUAL_COTA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQuantidadeItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCalculo.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskQuantidadeCota
        '
        Me.mskQuantidadeCota.Alignment = SUControls.SUMaskAlignment.suMaskAlignmentRight
        Me.mskQuantidadeCota.Caption = "Quantidade do Item Cota:"
        Me.mskQuantidadeCota.ConsiderNullAsZero = False
        Me.mskQuantidadeCota.DataType = SUControls.SUMaskDataType.suMaskDataTypeNumberDecimalPonto
        Me.mskQuantidadeCota.Enabled = False
        Me.mskQuantidadeCota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQuantidadeCota.Location = New System.Drawing.Point(216, 132)
        Me.mskQuantidadeCota.Mask = "#######0,00"
        Me.mskQuantidadeCota.Name = "mskQuantidadeCota"
        Me.mskQuantidadeCota.Size = New System.Drawing.Size(233, 19)
        Me.mskQuantidadeCota.TabIndex = 7
        Me.mskQuantidadeCota.Text = ""
        '
        'mskNovaQuantidade
        '
        Me.mskNovaQuantidade.Alignment = SUControls.SUMaskAlignment.suMaskAlignmentRight
        Me.mskNovaQuantidade.Caption = "Nova Quantidade:"
        Me.mskNovaQuantidade.ConsiderNullAsZero = False
        Me.mskNovaQuantidade.DataType = SUControls.SUMaskDataType.suMaskDataTypeNumberDecimalPonto
        Me.mskNovaQuantidade.Enabled = False
        Me.mskNovaQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNovaQuantidade.Location = New System.Drawing.Point(252, 108)
        Me.mskNovaQuantidade.Mask = "#######0,00"
        Me.mskNovaQuantidade.Name = "mskNovaQuantidade"
        Me.mskNovaQuantidade.Size = New System.Drawing.Size(197, 19)
        Me.mskNovaQuantidade.TabIndex = 6
        Me.mskNovaQuantidade.TabStop = False
        Me.mskNovaQuantidade.Text = ""
        '
        'mskPERCENTUAL_COTA
        '
        Me.mskPERCENTUAL_COTA.Alignment = SUControls.SUMaskAlignment.suMaskAlignmentRight
        Me.mskPERCENTUAL_COTA.Caption = "Percentual Cota:"
        Me.mskPERCENTUAL_COTA.ConsiderNullAsZero = False
        Me.mskPERCENTUAL_COTA.DataType = SUControls.SUMaskDataType.suMaskDataTypeNumberDecimalPonto
        Me.mskPERCENTUAL_COTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPERCENTUAL_COTA.Location = New System.Drawing.Point(20, 132)
        Me.mskPERCENTUAL_COTA.Mask = "##0,00"
        Me.mskPERCENTUAL_COTA.Name = "mskPERCENTUAL_COTA"
        Me.mskPERCENTUAL_COTA.Size = New System.Drawing.Size(189, 19)
        Me.mskPERCENTUAL_COTA.TabIndex = 5
        Me.mskPERCENTUAL_COTA.Text = ""
        '
        'mskQuantidadeItem
        '
        Me.mskQuantidadeItem.Alignment = SUControls.SUMaskAlignment.suMaskAlignmentRight
        Me.mskQuantidadeItem.Caption = "Quantidade do Item:"
        Me.mskQuantidadeItem.ConsiderNullAsZero = False
        Me.mskQuantidadeItem.DataType = SUControls.SUMaskDataType.suMaskDataTypeNumberDecimalPonto
        Me.mskQuantidadeItem.Enabled = False
        Me.mskQuantidadeItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQuantidadeItem.Location = New System.Drawing.Point(4, 108)
        Me.mskQuantidadeItem.Mask = "#######0,00"
        Me.mskQuantidadeItem.Name = "mskQuantidadeItem"
        Me.mskQuantidadeItem.Size = New System.Drawing.Size(205, 19)
        Me.mskQuantidadeItem.TabIndex = 4
        Me.mskQuantidadeItem.TabStop = False
        Me.mskQuantidadeItem.Text = ""
        '
        'fraCalculo
        '
        Me.fraCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.fraCalculo.Caption = "Considerar para Cálculo"
        Me.fraCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCalculo.Location = New System.Drawing.Point(4, 44)
        Me.fraCalculo.Name = "fraCalculo"
        Me.fraCalculo.Size = New System.Drawing.Size(457, 49)
        Me.fraCalculo.TabIndex = 1
        '
        'optQuantidade
        '
        Me.optQuantidade.BackColor = System.Drawing.SystemColors.Control
        Me.optQuantidade.Caption = "Por Quantidade"
        Me.optQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optQuantidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optQuantidade.Location = New System.Drawing.Point(316, 20)
        Me.optQuantidade.Name = "optQuantidade"
        Me.optQuantidade.Size = New System.Drawing.Size(135, 18)
        Me.optQuantidade.TabIndex = 8
        Me.optQuantidade.TabStop = True
        '
        'optFracao
        '
        Me.optFracao.BackColor = System.Drawing.SystemColors.Control
        Me.optFracao.Caption = "Fração"
        Me.optFracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFracao.Location = New System.Drawing.Point(192, 20)
        Me.optFracao.Name = "optFracao"
        Me.optFracao.Size = New System.Drawing.Size(99, 18)
        Me.optFracao.TabIndex = 3
        Me.optFracao.TabStop = True
        '
        'optInteiro
        '
        Me.optInteiro.BackColor = System.Drawing.SystemColors.Control
        Me.optInteiro.Caption = "Parte Inteira"
        Me.optInteiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInteiro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInteiro.Location = New System.Drawing.Point(60, 20)
        Me.optInteiro.Name = "optInteiro"
        Me.optInteiro.Size = New System.Drawing.Size(87, 18)
        Me.optInteiro.TabIndex = 2
        Me.optInteiro.TabStop = True
        Me.optInteiro.Value = True
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        sbbButtonBar_Button1.AccessKey = "G"
        sbbButtonBar_Button1.CausesValidation = True
        sbbButtonBar_Button1.Default = True
        sbbButtonBar_Button1.Enabled = True
        sbbButtonBar_Button1.Name = "sbbButtonBar_B01"
        sbbButtonBar_Button1.SeparatorAfter = False
        sbbButtonBar_Button1.Tag = ""
        sbbButtonBar_Button1.Text = "Grava"
        sbbButtonBar_Button1.Visible = True
        sbbButtonBar_Button2.AccessKey = "L"
        sbbButtonBar_Button2.CausesValidation = False
        sbbButtonBar_Button2.Default = True
        sbbButtonBar_Button2.Enabled = True
        sbbButtonBar_Button2.Name = "sbbButtonBar_B02"
        sbbButtonBar_Button2.SeparatorAfter = False
        sbbButtonBar_Button2.Tag = ""
        sbbButtonBar_Button2.Text = "Limpa"
        sbbButtonBar_Button2.Visible = True
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(470, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmCotaMeEpp
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(470, 162)
        Me.Controls.Add(Me.mskQuantidadeCota)
        Me.Controls.Add(Me.mskNovaQuantidade)
        Me.Controls.Add(Me.mskPERCENTUAL_COTA)
        Me.Controls.Add(Me.mskQuantidadeItem)
        Me.Controls.Add(Me.fraCalculo)
        Me.fraCalculo.Controls.Add(Me.optQuantidade)
        Me.fraCalculo.Controls.Add(Me.optFracao)
        Me.fraCalculo.Controls.Add(Me.optInteiro)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmCotaMeEpp"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpWindowsDefault
        Me.Text = "Cota ME/EPP"
        CType(Me.mskQuantidadeCota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNovaQuantidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPERCENTUAL_COTA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQuantidadeItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCalculo.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskQuantidadeCota As SUControls.SUMask
    Public WithEvents mskNovaQuantidade As SUControls.SUMask
    Public WithEvents mskPERCENTUAL_COTA As SUControls.SUMask
    Public WithEvents mskQuantidadeItem As SUControls.SUMask
    Public WithEvents fraCalculo As VBLibrary.VB6SSFrame
    Public WithEvents optQuantidade As SUControls.SUOptionButton
    Public WithEvents optFracao As SUControls.SUOptionButton
    Public WithEvents optInteiro As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
