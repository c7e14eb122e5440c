<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDescricaoCargo
#Region "Código gerado pelo Windows Form Designer"

    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    '(1) O conjunto de descendentes da classe Windows Forms dispõe de um método substituído Dispose 
    '    para clean-up limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '(2) Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    '(3) Observação: o procedimento a seguir é requerido pelo Windows Form Designer
    '        Modificar usando o Windows Form Designer. 
    '   Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtDsCargo = New SUControls.SUMask()
        Me.cmdFuncaoCadastrada = New SUControls.SUFocusButton()
        Me.cmdCargoCadastrado = New SUControls.SUFocusButton()
        Me.txtcdFuncao = New SUControls.SUMask()
        Me.mskCdCargo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.txtDsCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDsCargo
        '
        Me.txtDsCargo.Caption = "Descrição:"
        Me.txtDsCargo.ConsiderNullAsZero = False
        Me.txtDsCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsCargo.KeyPreview = True
        Me.txtDsCargo.Location = New System.Drawing.Point(26, 119)
        Me.txtDsCargo.MaxLength = 1000
        Me.txtDsCargo.MultiLine = True
        Me.txtDsCargo.Name = "txtDsCargo"
        Me.txtDsCargo.Size = New System.Drawing.Size(595, 193)
        Me.txtDsCargo.TabIndex = 2
        '
        'cmdFuncaoCadastrada
        '
        Me.cmdFuncaoCadastrada.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncaoCadastrada.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncaoCadastrada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncaoCadastrada.Location = New System.Drawing.Point(183, 82)
        Me.cmdFuncaoCadastrada.Name = "cmdFuncaoCadastrada"
        Me.cmdFuncaoCadastrada.Size = New System.Drawing.Size(20, 19)
        Me.cmdFuncaoCadastrada.Style = VBLibrary.VBRUN.ButtonConstants.vbFlat
        Me.cmdFuncaoCadastrada.TabIndex = 5
        Me.cmdFuncaoCadastrada.TabStop = False
        Me.cmdFuncaoCadastrada.Text = "?"
        Me.cmdFuncaoCadastrada.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncaoCadastrada.UseVisualStyleBackColor = False
        '
        'cmdCargoCadastrado
        '
        Me.cmdCargoCadastrado.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCargoCadastrado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCargoCadastrado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCargoCadastrado.Location = New System.Drawing.Point(184, 45)
        Me.cmdCargoCadastrado.Name = "cmdCargoCadastrado"
        Me.cmdCargoCadastrado.Size = New System.Drawing.Size(17, 19)
        Me.cmdCargoCadastrado.Style = VBLibrary.VBRUN.ButtonConstants.vbFlat
        Me.cmdCargoCadastrado.TabIndex = 6
        Me.cmdCargoCadastrado.TabStop = False
        Me.cmdCargoCadastrado.Text = "?"
        Me.cmdCargoCadastrado.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCargoCadastrado.UseVisualStyleBackColor = False
        '
        'txtcdFuncao
        '
        Me.txtcdFuncao.Caption = "Função:"
        Me.txtcdFuncao.ConsiderNullAsZero = False
        Me.txtcdFuncao.DescriptionLength = 35
        Me.txtcdFuncao.DescriptionSpace = 450
        Me.txtcdFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdFuncao.HelpButton = True
        Me.txtcdFuncao.KeyPreview = True
        Me.txtcdFuncao.Location = New System.Drawing.Point(39, 81)
        Me.txtcdFuncao.MaxLength = 6
        Me.txtcdFuncao.Name = "txtcdFuncao"
        Me.txtcdFuncao.Size = New System.Drawing.Size(567, 20)
        Me.txtcdFuncao.TabIndex = 1
        '
        'mskCdCargo
        '
        Me.mskCdCargo.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskCdCargo.Caption = "Cargo:"
        Me.mskCdCargo.ConsiderNullAsZero = False
        Me.mskCdCargo.DataType = SUControls.SUMaskDataType.DataTypeInteger
        Me.mskCdCargo.DescriptionLength = 35
        Me.mskCdCargo.DescriptionSpace = 450
        Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCargo.HelpButton = True
        Me.mskCdCargo.KeyPreview = True
        Me.mskCdCargo.Location = New System.Drawing.Point(48, 45)
        Me.mskCdCargo.Mask = "###0"
        Me.mskCdCargo.Name = "mskCdCargo"
        Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskCdCargo.Size = New System.Drawing.Size(558, 20)
        Me.mskCdCargo.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(69)
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(632, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'frmDescricaoCargo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(632, 322)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtDsCargo)
        Me.Controls.Add(Me.cmdFuncaoCadastrada)
        Me.Controls.Add(Me.cmdCargoCadastrado)
        Me.Controls.Add(Me.txtcdFuncao)
        Me.Controls.Add(Me.mskCdCargo)
        Me.HelpContextID = 332000
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_Parametrizacao
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(267, 288)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDescricaoCargo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEventos2E"
        Me.Text = "Descrição do Cargo"
        CType(Me.txtDsCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtDsCargo As SUControls.SUMask
    Public WithEvents cmdFuncaoCadastrada As SUControls.SUFocusButton
    Public WithEvents cmdCargoCadastrado As SUControls.SUFocusButton
    Public WithEvents txtcdFuncao As SUControls.SUMask
    Public WithEvents mskCdCargo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region

End Class
