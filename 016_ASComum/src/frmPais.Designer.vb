<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPais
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
        Dim componentResources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPais))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtsgPais = New SUControls.SUMask()
        Me.txtnmPais = New SUControls.SUMask()
        Me.mskcdPais = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.txtsgPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtsgPais
        '
        Me.txtsgPais.Caption = "Sigla:"
        Me.txtsgPais.ConsiderNullAsZero = False
        Me.txtsgPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsgPais.Location = New System.Drawing.Point(36, 99)
        Me.txtsgPais.MaxLength = 3
        Me.txtsgPais.Name = "txtsgPais"
        Me.txtsgPais.Size = New System.Drawing.Size(77, 19)
        Me.txtsgPais.TabIndex = 2
        Me.txtsgPais.Text = ""
        '
        'txtnmPais
        '
        Me.txtnmPais.Caption = "Nome:"
        Me.txtnmPais.ConsiderNullAsZero = False
        Me.txtnmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmPais.Location = New System.Drawing.Point(32, 73)
        Me.txtnmPais.MaxLength = 40
        Me.txtnmPais.Name = "txtnmPais"
        Me.txtnmPais.Size = New System.Drawing.Size(355, 19)
        Me.txtnmPais.TabIndex = 1
        Me.txtnmPais.Text = ""
        '
        'mskcdPais
        '
        Me.mskcdPais.Alignment = SUControls.SUMaskAlignment.[Right]
        Me.mskcdPais.Caption = "Código:"
        Me.mskcdPais.ConsiderNullAsZero = False
        Me.mskcdPais.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPais.HelpButton = True
        Me.mskcdPais.Location = New System.Drawing.Point(28, 46)
        Me.mskcdPais.Mask = "####"
        Me.mskcdPais.MaxLength = 4
        Me.mskcdPais.Name = "mskcdPais"
        Me.mskcdPais.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdPais.Size = New System.Drawing.Size(101, 19)
        Me.mskcdPais.TabIndex = 0
        Me.mskcdPais.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(410, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmPais
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(410, 128)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpContextID = 110010000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(226, 366)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPais"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "MNESTILO"
        Me.Text = "País"
        Me.Controls.Add(Me.txtsgPais)
        Me.Controls.Add(Me.txtnmPais)
        Me.Controls.Add(Me.mskcdPais)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtsgPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtsgPais As SUControls.SUMask
    Public WithEvents txtnmPais As SUControls.SUMask
    Public WithEvents mskcdPais As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
