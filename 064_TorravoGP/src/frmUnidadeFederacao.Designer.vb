<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnidadeFederacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUnidadeFederacao))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimoUf = New SUControls.SUFocusButton()
        Me.cmdPrimeiroUF = New SUControls.SUFocusButton()
        Me.cmdUFAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoUF = New SUControls.SUFocusButton()
        Me.mskCdUF = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdPais = New SUControls.SUMask()
        Me.txtNmUF = New SUControls.SUMask()
        Me.txtSgUF = New SUControls.SUMask()
        CType(Me.mskCdUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSgUF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimoUf
        '
        Me.cmdUltimoUf.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoUf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoUf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoUf.HelpContextID = 35000
        Me.cmdUltimoUf.Image = CType(resources.GetObject("cmdUltimoUf.Image"), System.Drawing.Image)
        Me.cmdUltimoUf.Location = New System.Drawing.Point(148, 67)
        Me.cmdUltimoUf.Name = "cmdUltimoUf"
        Me.cmdUltimoUf.Picture = CType(resources.GetObject("cmdUltimoUf.Picture"), System.Drawing.Image)
        Me.cmdUltimoUf.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoUf.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoUf.TabIndex = 4
        Me.cmdUltimoUf.TabStop = False
        Me.cmdUltimoUf.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoUf.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroUF
        '
        Me.cmdPrimeiroUF.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroUF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroUF.HelpContextID = 35000
        Me.cmdPrimeiroUF.Image = CType(resources.GetObject("cmdPrimeiroUF.Image"), System.Drawing.Image)
        Me.cmdPrimeiroUF.Location = New System.Drawing.Point(97, 67)
        Me.cmdPrimeiroUF.Name = "cmdPrimeiroUF"
        Me.cmdPrimeiroUF.Picture = CType(resources.GetObject("cmdPrimeiroUF.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroUF.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroUF.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroUF.TabIndex = 5
        Me.cmdPrimeiroUF.TabStop = False
        Me.cmdPrimeiroUF.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroUF.UseVisualStyleBackColor = False
        '
        'cmdUFAnterior
        '
        Me.cmdUFAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUFAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUFAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUFAnterior.HelpContextID = 35000
        Me.cmdUFAnterior.Image = CType(resources.GetObject("cmdUFAnterior.Image"), System.Drawing.Image)
        Me.cmdUFAnterior.Location = New System.Drawing.Point(114, 67)
        Me.cmdUFAnterior.Name = "cmdUFAnterior"
        Me.cmdUFAnterior.Picture = CType(resources.GetObject("cmdUFAnterior.Picture"), System.Drawing.Image)
        Me.cmdUFAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdUFAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUFAnterior.TabIndex = 6
        Me.cmdUFAnterior.TabStop = False
        Me.cmdUFAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUFAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoUF
        '
        Me.cmdProximoUF.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoUF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoUF.HelpContextID = 35000
        Me.cmdProximoUF.Image = CType(resources.GetObject("cmdProximoUF.Image"), System.Drawing.Image)
        Me.cmdProximoUF.Location = New System.Drawing.Point(131, 67)
        Me.cmdProximoUF.Name = "cmdProximoUF"
        Me.cmdProximoUF.Picture = CType(resources.GetObject("cmdProximoUF.Picture"), System.Drawing.Image)
        Me.cmdProximoUF.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoUF.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoUF.TabIndex = 7
        Me.cmdProximoUF.TabStop = False
        Me.cmdProximoUF.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoUF.UseVisualStyleBackColor = False
        '
        'mskCdUF
        '
        Me.mskCdUF.Alignment = SUControls.SUMaskAlignment.suAlignLeft
        Me.mskCdUF.Caption = "Código:"
        Me.mskCdUF.ConsiderNullAsZero = False
        Me.mskCdUF.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskCdUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUF.HelpButton = True
        Me.mskCdUF.HelpContextID = 35000
        Me.mskCdUF.KeyPreview = True
        Me.mskCdUF.Location = New System.Drawing.Point(13, 67)
        Me.mskCdUF.Mask = "##"
        Me.mskCdUF.Name = "mskCdUF"
        Me.mskCdUF.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskCdUF.Size = New System.Drawing.Size(86, 20)
        Me.mskCdUF.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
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
        Me.sbbButtonBar.HelpContextID = 35000
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(504, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'mskCdPais
        '
        Me.mskCdPais.Alignment = SUControls.SUMaskAlignment.suAlignLeft
        Me.mskCdPais.Caption = "País:"
        Me.mskCdPais.ConsiderNullAsZero = False
        Me.mskCdPais.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskCdPais.DescriptionLength = 30
        Me.mskCdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPais.HelpButton = True
        Me.mskCdPais.HelpContextID = 35000
        Me.mskCdPais.KeyPreview = True
        Me.mskCdPais.Location = New System.Drawing.Point(21, 45)
        Me.mskCdPais.Mask = "####"
        Me.mskCdPais.Name = "mskCdPais"
        Me.mskCdPais.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskCdPais.Size = New System.Drawing.Size(439, 20)
        Me.mskCdPais.TabIndex = 0
        '
        'txtNmUF
        '
        Me.txtNmUF.Caption = "Nome:"
        Me.txtNmUF.ConsiderNullAsZero = False
        Me.txtNmUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmUF.HelpContextID = 35000
        Me.txtNmUF.KeyPreview = True
        Me.txtNmUF.Location = New System.Drawing.Point(17, 89)
        Me.txtNmUF.MaxLength = 30
        Me.txtNmUF.Name = "txtNmUF"
        Me.txtNmUF.Size = New System.Drawing.Size(407, 20)
        Me.txtNmUF.TabIndex = 2
        '
        'txtSgUF
        '
        Me.txtSgUF.Caption = "Sigla:"
        Me.txtSgUF.ConsiderNullAsZero = False
        Me.txtSgUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSgUF.HelpContextID = 35000
        Me.txtSgUF.KeyPreview = True
        Me.txtSgUF.Location = New System.Drawing.Point(21, 111)
        Me.txtSgUF.MaxLength = 2
        Me.txtSgUF.Name = "txtSgUF"
        Me.txtSgUF.Size = New System.Drawing.Size(69, 20)
        Me.txtSgUF.TabIndex = 3
        '
        'frmUnidadeFederacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(504, 143)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdUltimoUf)
        Me.Controls.Add(Me.cmdPrimeiroUF)
        Me.Controls.Add(Me.cmdUFAnterior)
        Me.Controls.Add(Me.cmdProximoUF)
        Me.Controls.Add(Me.mskCdUF)
        Me.Controls.Add(Me.mskCdPais)
        Me.Controls.Add(Me.txtNmUF)
        Me.Controls.Add(Me.txtSgUF)
        Me.HelpContextID = 35000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(391, 189)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmUnidadeFederacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Unidade da Federação"
        CType(Me.mskCdUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSgUF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdUltimoUf As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroUF As SUControls.SUFocusButton
    Public WithEvents cmdUFAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoUF As SUControls.SUFocusButton
    Public WithEvents mskCdUF As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdPais As SUControls.SUMask
    Public WithEvents txtNmUF As SUControls.SUMask
    Public WithEvents txtSgUF As SUControls.SUMask

End Class
