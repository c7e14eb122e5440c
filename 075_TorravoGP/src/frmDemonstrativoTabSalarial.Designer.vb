<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstrativoTabSalarial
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
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskcdEstruturaSalarial = New SUControls.SUMask()
        Me.mskcdGrupoFaixaSalarial = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskcdEstruturaSalarial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupoFaixaSalarial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskcdEstruturaSalarial)
        Me.Frame3D1.Controls.Add(Me.mskcdGrupoFaixaSalarial)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 44)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(437, 73)
        Me.Frame3D1.TabIndex = 2
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opções"
        '
        'mskcdEstruturaSalarial
        '
        Me.mskcdEstruturaSalarial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdEstruturaSalarial.Caption = "Estrutura Salarial:"
        Me.mskcdEstruturaSalarial.ConsiderNullAsZero = False
        Me.mskcdEstruturaSalarial.DataType = SUControls.SUMaskDataType.LongInteger
        Me.mskcdEstruturaSalarial.DescriptionLength = 20
        Me.mskcdEstruturaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEstruturaSalarial.HelpButton = True
        Me.mskcdEstruturaSalarial.KeyPreview = True
        Me.mskcdEstruturaSalarial.Location = New System.Drawing.Point(38, 20)
        Me.mskcdEstruturaSalarial.Mask = "###0"
        Me.mskcdEstruturaSalarial.Name = "mskcdEstruturaSalarial"
        Me.mskcdEstruturaSalarial.Scrollbars = SUControls.SUMaskScrollbars.General
        Me.mskcdEstruturaSalarial.Size = New System.Drawing.Size(379, 20)
        Me.mskcdEstruturaSalarial.TabIndex = 2
        '
        'mskcdGrupoFaixaSalarial
        '
        Me.mskcdGrupoFaixaSalarial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdGrupoFaixaSalarial.Caption = "Grupo de Faixa Salarial:"
        Me.mskcdGrupoFaixaSalarial.ConsiderNullAsZero = False
        Me.mskcdGrupoFaixaSalarial.DataType = SUControls.SUMaskDataType.LongInteger
        Me.mskcdGrupoFaixaSalarial.DescriptionLength = 20
        Me.mskcdGrupoFaixaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoFaixaSalarial.HelpButton = True
        Me.mskcdGrupoFaixaSalarial.KeyPreview = True
        Me.mskcdGrupoFaixaSalarial.Location = New System.Drawing.Point(10, 44)
        Me.mskcdGrupoFaixaSalarial.Mask = "###0"
        Me.mskcdGrupoFaixaSalarial.Name = "mskcdGrupoFaixaSalarial"
        Me.mskcdGrupoFaixaSalarial.Scrollbars = SUControls.SUMaskScrollbars.General
        Me.mskcdGrupoFaixaSalarial.Size = New System.Drawing.Size(407, 20)
        Me.mskcdGrupoFaixaSalarial.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(452, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmDemonstrativoTabSalarial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(452, 122)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.HelpContextID = 168100
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(327, 457)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstrativoTabSalarial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo Tabela de Salários"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskcdEstruturaSalarial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupoFaixaSalarial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskcdEstruturaSalarial As SUControls.SUMask
    Public WithEvents mskcdGrupoFaixaSalarial As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
