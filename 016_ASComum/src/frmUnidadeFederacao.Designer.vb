<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnidadeFederacao
    Inherits SUControls.SUForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUnidadeFederacao))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtsgUF = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdUF = New SUControls.SUMask()
        Me.txtnmUF = New SUControls.SUMask()
        Me.mskcdPais = New SUControls.SUMask()
        Me.lblnmPais = New SUControls.SULabel()
        CType(Me.txtsgUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtsgUF
        '
        Me.txtsgUF.Caption = "Sigla:"
        Me.txtsgUF.ConsiderNullAsZero = False
        Me.txtsgUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsgUF.Location = New System.Drawing.Point(16, 115)
        Me.txtsgUF.MaxLength = 2
        Me.txtsgUF.Name = "txtsgUF"
        Me.txtsgUF.Size = New System.Drawing.Size(69, 19)
        Me.txtsgUF.TabIndex = 5
        Me.txtsgUF.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(405, 39)
        Me.sbbButtonBar.TabIndex = 1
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
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'mskcdUF
        '
        Me.mskcdUF.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUF.Caption = "Código:"
        Me.mskcdUF.ConsiderNullAsZero = False
        Me.mskcdUF.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUF.HelpButton = True
        Me.mskcdUF.Location = New System.Drawing.Point(8, 67)
        Me.mskcdUF.Mask = "##"
        Me.mskcdUF.MaxLength = 2
        Me.mskcdUF.Name = "mskcdUF"
        Me.mskcdUF.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.mskcdUF.Size = New System.Drawing.Size(88, 19)
        Me.mskcdUF.TabIndex = 2
        Me.mskcdUF.Text = ""
        '
        'txtnmUF
        '
        Me.txtnmUF.Caption = "Nome:"
        Me.txtnmUF.ConsiderNullAsZero = False
        Me.txtnmUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmUF.Location = New System.Drawing.Point(12, 91)
        Me.txtnmUF.MaxLength = 40
        Me.txtnmUF.Name = "txtnmUF"
        Me.txtnmUF.Size = New System.Drawing.Size(389, 19)
        Me.txtnmUF.TabIndex = 4
        Me.txtnmUF.Text = ""
        '
        'mskcdPais
        '
        Me.mskcdPais.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdPais.Caption = "País:"
        Me.mskcdPais.ConsiderNullAsZero = False
        Me.mskcdPais.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPais.HelpButton = True
        Me.mskcdPais.Location = New System.Drawing.Point(16, 43)
        Me.mskcdPais.Mask = "####"
        Me.mskcdPais.MaxLength = 4
        Me.mskcdPais.Name = "mskcdPais"
        Me.mskcdPais.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.mskcdPais.Size = New System.Drawing.Size(92, 19)
        Me.mskcdPais.TabIndex = 0
        Me.mskcdPais.Text = ""
        '
        'lblnmPais
        '
        Me.lblnmPais.AutoSize = False
        Me.lblnmPais.BackColor = System.Drawing.Color.White
        Me.lblnmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmPais.Location = New System.Drawing.Point(112, 45)
        Me.lblnmPais.Name = "lblnmPais"
        Me.lblnmPais.Size = New System.Drawing.Size(287, 13)
        Me.lblnmPais.TabIndex = 3
        '
        'frmUnidadeFederacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(405, 141)
        Me.HelpContextID = 110020000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(263, 180)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmUnidadeFederacao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Unidade Federativa"
        Me.Controls.Add(Me.txtsgUF)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdUF)
        Me.Controls.Add(Me.txtnmUF)
        Me.Controls.Add(Me.mskcdPais)
        Me.Controls.Add(Me.lblnmPais)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtsgUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtsgUF As SUControls.SUMask
    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents mskcdUF As SUControls.SUMask
    Friend WithEvents txtnmUF As SUControls.SUMask
    Friend WithEvents mskcdPais As SUControls.SUMask
    Friend WithEvents lblnmPais As SUControls.SULabel
End Class
