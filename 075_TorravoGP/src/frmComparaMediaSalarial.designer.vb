<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmComparaMediaSalarial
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
    Public WithEvents mskdtReferencia As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optLimiteMedia2 As SUControls.SUOptionButton
    Public WithEvents optLimiteMedia1 As SUControls.SUOptionButton
    Public WithEvents optLimiteMedia0 As SUControls.SUOptionButton
    Public WithEvents optIncluirEmpregados2 As SUControls.SUOptionButton
    Public WithEvents optIncluirEmpregados1 As SUControls.SUOptionButton
    Public WithEvents optIncluirEmpregados0 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Button11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComparaMediaSalarial))
        Dim Button21 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button31 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskdtReferencia = New SUControls.SUMask()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optLimiteMedia2 = New SUControls.SUOptionButton()
        Me.optLimiteMedia1 = New SUControls.SUOptionButton()
        Me.optLimiteMedia0 = New SUControls.SUOptionButton()
        Me.optIncluirEmpregados2 = New SUControls.SUOptionButton()
        Me.optIncluirEmpregados1 = New SUControls.SUOptionButton()
        Me.optIncluirEmpregados0 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskdtReferencia
        '
        Me.mskdtReferencia.Caption = "Referência:"
        Me.mskdtReferencia.ConsiderNullAsZero = False
        Me.mskdtReferencia.DataType = SUControls.SUMaskDataType.suMesAnoTipo
        Me.mskdtReferencia.Enabled = False
        Me.mskdtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtReferencia.KeyPreview = True
        Me.mskdtReferencia.Location = New System.Drawing.Point(60, 99)
        Me.mskdtReferencia.Mask = "MM/YYYY"
        Me.mskdtReferencia.Name = "mskdtReferencia"
        Me.mskdtReferencia.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollboth
        Me.mskdtReferencia.Size = New System.Drawing.Size(129, 20)
        Me.mskdtReferencia.TabIndex = 3
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optLimiteMedia2)
        Me.Frame3D1.Controls.Add(Me.optLimiteMedia1)
        Me.Frame3D1.Controls.Add(Me.optLimiteMedia0)
        Me.Frame3D1.Controls.Add(Me.optIncluirEmpregados2)
        Me.Frame3D1.Controls.Add(Me.optIncluirEmpregados1)
        Me.Frame3D1.Controls.Add(Me.optIncluirEmpregados0)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(14, 43)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(465, 51)
        Me.Frame3D1.TabIndex = 2
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Limite em relação a média"
        '
        'optLimiteMedia2
        '
        Me.optLimiteMedia2.BackColor = System.Drawing.SystemColors.Control
        Me.optLimiteMedia2.Checked = True
        Me.optLimiteMedia2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLimiteMedia2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLimiteMedia2.Location = New System.Drawing.Point(324, 24)
        Me.optLimiteMedia2.Name = "optLimiteMedia2"
        Me.optLimiteMedia2.Size = New System.Drawing.Size(73, 18)
        Me.optLimiteMedia2.TabIndex = 2
        Me.optLimiteMedia2.TabStop = True
        Me.optLimiteMedia2.Text = "&Todos"
        Me.optLimiteMedia2.UseVisualStyleBackColor = False
        '
        'optLimiteMedia1
        '
        Me.optLimiteMedia1.BackColor = System.Drawing.SystemColors.Control
        Me.optLimiteMedia1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLimiteMedia1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLimiteMedia1.Location = New System.Drawing.Point(176, 24)
        Me.optLimiteMedia1.Name = "optLimiteMedia1"
        Me.optLimiteMedia1.Size = New System.Drawing.Size(73, 18)
        Me.optLimiteMedia1.TabIndex = 1
        Me.optLimiteMedia1.Text = "A&baixo"
        Me.optLimiteMedia1.UseVisualStyleBackColor = False
        '
        'optLimiteMedia0
        '
        Me.optLimiteMedia0.BackColor = System.Drawing.SystemColors.Control
        Me.optLimiteMedia0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLimiteMedia0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLimiteMedia0.Location = New System.Drawing.Point(22, 22)
        Me.optLimiteMedia0.Name = "optLimiteMedia0"
        Me.optLimiteMedia0.Size = New System.Drawing.Size(73, 18)
        Me.optLimiteMedia0.TabIndex = 0
        Me.optLimiteMedia0.Text = "A&cima"
        Me.optLimiteMedia0.UseVisualStyleBackColor = False
        '
        'optIncluirEmpregados2
        '
        Me.optIncluirEmpregados2.BackColor = System.Drawing.SystemColors.Control
        Me.optIncluirEmpregados2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIncluirEmpregados2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIncluirEmpregados2.HelpContextID = 103050
        Me.optIncluirEmpregados2.Location = New System.Drawing.Point(124, 56)
        Me.optIncluirEmpregados2.Name = "optIncluirEmpregados2"
        Me.optIncluirEmpregados2.Size = New System.Drawing.Size(151, 18)
        Me.optIncluirEmpregados2.TabIndex = 5
        Me.optIncluirEmpregados2.Text = "Apenas f&ora de faixa"
        Me.optIncluirEmpregados2.UseVisualStyleBackColor = False
        '
        'optIncluirEmpregados1
        '
        Me.optIncluirEmpregados1.BackColor = System.Drawing.SystemColors.Control
        Me.optIncluirEmpregados1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIncluirEmpregados1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIncluirEmpregados1.HelpContextID = 103060
        Me.optIncluirEmpregados1.Location = New System.Drawing.Point(286, 54)
        Me.optIncluirEmpregados1.Name = "optIncluirEmpregados1"
        Me.optIncluirEmpregados1.Size = New System.Drawing.Size(163, 18)
        Me.optIncluirEmpregados1.TabIndex = 6
        Me.optIncluirEmpregados1.Text = "Apenas &dentro de faixa"
        Me.optIncluirEmpregados1.UseVisualStyleBackColor = False
        '
        'optIncluirEmpregados0
        '
        Me.optIncluirEmpregados0.BackColor = System.Drawing.SystemColors.Control
        Me.optIncluirEmpregados0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIncluirEmpregados0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIncluirEmpregados0.HelpContextID = 103070
        Me.optIncluirEmpregados0.Location = New System.Drawing.Point(26, 56)
        Me.optIncluirEmpregados0.Name = "optIncluirEmpregados0"
        Me.optIncluirEmpregados0.Size = New System.Drawing.Size(73, 18)
        Me.optIncluirEmpregados0.TabIndex = 7
        Me.optIncluirEmpregados0.Text = "&Todos"
        Me.optIncluirEmpregados0.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button11.AccessKey = "S"
        Button11.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        Button11.Text = "Seleciona"
        Button21.AccessKey = "I"
        Button21.Default = True
        Button21.Text = "Imprime"
        Button31.AccessKey = "L"
        Button31.CausesValidation = False
        Button31.Default = True
        Button31.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button11)
        Me.sbbButtonBar.Buttons.Add(Button21)
        Me.sbbButtonBar.Buttons.Add(Button31)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(492, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'frmComparaMediaSalarial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(492, 126)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskdtReferencia)
        Me.Controls.Add(Me.Frame3D1)
        Me.HelpContextID = 103000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(304, 293)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmComparaMediaSalarial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Comparativo de Média Salarial"
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
