<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMIPNeceEsp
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDesNeEsp = New SUControls.SUMask()
        Me.mskcdNecessidadesEspeciais = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDesNeEsp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdNecessidadesEspeciais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDesNeEsp
        '
        Me.mskDesNeEsp.Caption = "Descrição:"
        Me.mskDesNeEsp.ConsiderNullAsZero = False
        Me.mskDesNeEsp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDesNeEsp.HelpContextID = 606002
        Me.mskDesNeEsp.KeyPreview = True
        Me.mskDesNeEsp.Location = New System.Drawing.Point(49, 86)
        Me.mskDesNeEsp.MaxLength = 50
        Me.mskDesNeEsp.Name = "mskDesNeEsp"
        Me.mskDesNeEsp.Size = New System.Drawing.Size(502, 20)
        Me.mskDesNeEsp.TabIndex = 1
        '
        'mskcdNecessidadesEspeciais
        '
        Me.mskcdNecessidadesEspeciais.Caption = "Código:"
        Me.mskcdNecessidadesEspeciais.ConsiderNullAsZero = False
        Me.mskcdNecessidadesEspeciais.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdNecessidadesEspeciais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNecessidadesEspeciais.HelpButton = True
        Me.mskcdNecessidadesEspeciais.HelpContextID = 606001
        Me.mskcdNecessidadesEspeciais.KeyPreview = True
        Me.mskcdNecessidadesEspeciais.Location = New System.Drawing.Point(65, 56)
        Me.mskcdNecessidadesEspeciais.Mask = "0"
        Me.mskcdNecessidadesEspeciais.Name = "mskcdNecessidadesEspeciais"
        Me.mskcdNecessidadesEspeciais.Size = New System.Drawing.Size(109, 20)
        Me.mskcdNecessidadesEspeciais.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(579, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmRMIPNeceEsp
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.ClientSize = New System.Drawing.Size(579, 132)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDesNeEsp)
        Me.Controls.Add(Me.mskcdNecessidadesEspeciais)
        Me.HelpContextID = 606000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(47, 37)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRMIPNeceEsp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Necessidades Especiais"
        CType(Me.mskDesNeEsp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdNecessidadesEspeciais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskDesNeEsp As SUControls.SUMask
    Public WithEvents mskcdNecessidadesEspeciais As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
