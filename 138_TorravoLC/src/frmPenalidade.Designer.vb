<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPenalidade
    Inherits SUControls.SUForm

   <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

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
    'Você pode modificá-lo usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPenalidade))
        Dim SubControl1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SubControl2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SubControl3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdPenalidade = New SUControls.SUMask()
        Me.txtdsPenalidade = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskcdPenalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsPenalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskcdPenalidade
        '
        Me.mskcdPenalidade.Alignment = SUControls.SUMaskAlignment.taLeftJustify
        Me.mskcdPenalidade.Caption = "Código:"
        Me.mskcdPenalidade.ConsiderNullAsZero = False
        Me.mskcdPenalidade.DataType = SUControls.SUMaskDataType.msNumeric
        Me.mskcdPenalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPenalidade.HelpButton = True
        Me.mskcdPenalidade.HelpContextID = 1
        Me.mskcdPenalidade.Location = New System.Drawing.Point(22, 43)
        Me.mskcdPenalidade.Mask = "#####"
        Me.mskcdPenalidade.Name = "mskcdPenalidade"
        Me.mskcdPenalidade.Scrollbars = SUControls.SUMaskScrollbars.msBoth
        Me.mskcdPenalidade.Size = New System.Drawing.Size(104, 19)
        Me.mskcdPenalidade.TabIndex = 0
        Me.mskcdPenalidade.Text = ""
        '
        'txtdsPenalidade
        '
        Me.txtdsPenalidade.Caption = "Descrição:"
        Me.txtdsPenalidade.ConsiderNullAsZero = False
        Me.txtdsPenalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsPenalidade.HelpContextID = 2
        Me.txtdsPenalidade.Location = New System.Drawing.Point(7, 68)
        Me.txtdsPenalidade.MaxLength = 500
        Me.txtdsPenalidade.MultiLine = True
        Me.txtdsPenalidade.Name = "txtdsPenalidade"
        Me.txtdsPenalidade.Scrollbars = SUControls.SUMaskScrollbars.msBoth
        Me.txtdsPenalidade.Size = New System.Drawing.Size(649, 144)
        Me.txtdsPenalidade.TabIndex = 1
        Me.txtdsPenalidade.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SubControl1)
        Me.sbbButtonBar.Buttons.Add(SubControl2)
        Me.sbbButtonBar.Buttons.Add(SubControl3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(664, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'SubControl1
        '
        SubControl1.AccessKey = "G"
        SubControl1.CausesValidation = True
        SubControl1.Default = True
        SubControl1.Enabled = True
        SubControl1.Name = "sbbButtonBar_B01"
        SubControl1.SeparatorAfter = False
        SubControl1.Tag = ""
        SubControl1.Text = "Grava"
        SubControl1.Visible = True
        '
        'SubControl2
        '
        SubControl2.AccessKey = "E"
        SubControl2.CausesValidation = False
        SubControl2.Default = True
        SubControl2.Enabled = True
        SubControl2.Name = "sbbButtonBar_B02"
        SubControl2.SeparatorAfter = False
        SubControl2.Tag = ""
        SubControl2.Text = "Exclui"
        SubControl2.Visible = True
        '
        'SubControl3
        '
        SubControl3.AccessKey = "L"
        SubControl3.CausesValidation = False
        SubControl3.Default = True
        SubControl3.Enabled = True
        SubControl3.Name = "sbbButtonBar_B03"
        SubControl3.SeparatorAfter = False
        SubControl3.Tag = ""
        SubControl3.Text = "Limpa"
        SubControl3.Visible = True
        '
        'frmPenalidade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(664, 218)
        Me.HelpContextID = 990570000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(1631, 232)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPenalidade"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Penalidade"
        Me.Controls.Add(Me.mskcdPenalidade)
        Me.Controls.Add(Me.txtdsPenalidade)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdPenalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsPenalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskcdPenalidade As SUControls.SUMask
    Public WithEvents txtdsPenalidade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
