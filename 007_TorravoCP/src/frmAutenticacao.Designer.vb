<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutenticacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutenticacao))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Comm1 = New VBLibrary.VB6MSComm()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Comm1
        '
        Me.Comm1.CommPort = CType(2, Short)
        Me.Comm1.DTREnable = True
        Me.Comm1.Name = "Comm1"
        Me.Comm1.Name6 = "Comm1"
        Me.Comm1.ParentForm = Me
        Me.Comm1.Settings = "9600,N,8,1"
        '
        'frmAutenticacao
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(306, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(281, 53)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Form usado na autenticação de documentos. Foi criado para carregar o objeto Comm" & _
    "1. que gerencia a interface com as saidas COM1, COM2, etc."
        Me.Label1.Visible = False
        '
        'frmAutenticacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(306, 165)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(81, 162)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmAutenticacao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Autenticação de documentos"
        Me.Visible = False
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Comm1 As VBLibrary.VB6MSComm
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
End Class
