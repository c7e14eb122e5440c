<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFpas
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFpas))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimoFpas = New SUControls.SUFocusButton()
        Me.cmdProximoFpas = New SUControls.SUFocusButton()
        Me.cmdFpasAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeirofpas = New SUControls.SUFocusButton()
        Me.mskcdfpas = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsfpas = New SUControls.SUMask()
        CType(Me.mskcdfpas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsfpas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimoFpas
        '
        Me.cmdUltimoFpas.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoFpas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoFpas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoFpas.Image = CType(resources.GetObject("cmdUltimoFpas.Image"), System.Drawing.Image)
        Me.cmdUltimoFpas.Location = New System.Drawing.Point(187, 47)
        Me.cmdUltimoFpas.Name = "cmdUltimoFpas"
        Me.cmdUltimoFpas.Picture = CType(resources.GetObject("cmdUltimoFpas.Picture"), System.Drawing.Image)
        Me.cmdUltimoFpas.Size = New System.Drawing.Size(19, 19)
        Me.cmdUltimoFpas.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoFpas.TabIndex = 2
        Me.cmdUltimoFpas.TabStop = False
        Me.cmdUltimoFpas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoFpas.UseVisualStyleBackColor = False
        '
        'cmdProximoFpas
        '
        Me.cmdProximoFpas.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoFpas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoFpas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoFpas.Image = CType(resources.GetObject("cmdProximoFpas.Image"), System.Drawing.Image)
        Me.cmdProximoFpas.Location = New System.Drawing.Point(172, 47)
        Me.cmdProximoFpas.Name = "cmdProximoFpas"
        Me.cmdProximoFpas.Picture = CType(resources.GetObject("cmdProximoFpas.Picture"), System.Drawing.Image)
        Me.cmdProximoFpas.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoFpas.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoFpas.TabIndex = 3
        Me.cmdProximoFpas.TabStop = False
        Me.cmdProximoFpas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoFpas.UseVisualStyleBackColor = False
        '
        'cmdFpasAnterior
        '
        Me.cmdFpasAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFpasAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFpasAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFpasAnterior.Image = CType(resources.GetObject("cmdFpasAnterior.Image"), System.Drawing.Image)
        Me.cmdFpasAnterior.Location = New System.Drawing.Point(155, 47)
        Me.cmdFpasAnterior.Name = "cmdFpasAnterior"
        Me.cmdFpasAnterior.Picture = CType(resources.GetObject("cmdFpasAnterior.Picture"), System.Drawing.Image)
        Me.cmdFpasAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFpasAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFpasAnterior.TabIndex = 4
        Me.cmdFpasAnterior.TabStop = False
        Me.cmdFpasAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFpasAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeirofpas
        '
        Me.cmdPrimeirofpas.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeirofpas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeirofpas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeirofpas.Image = CType(resources.GetObject("cmdPrimeirofpas.Image"), System.Drawing.Image)
        Me.cmdPrimeirofpas.Location = New System.Drawing.Point(139, 47)
        Me.cmdPrimeirofpas.Name = "cmdPrimeirofpas"
        Me.cmdPrimeirofpas.Picture = CType(resources.GetObject("cmdPrimeirofpas.Picture"), System.Drawing.Image)
        Me.cmdPrimeirofpas.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeirofpas.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeirofpas.TabIndex = 5
        Me.cmdPrimeirofpas.TabStop = False
        Me.cmdPrimeirofpas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeirofpas.UseVisualStyleBackColor = False
        '
        'mskcdfpas
        '
        Me.mskcdfpas.Caption = "Código:"
        Me.mskcdfpas.ConsiderNullAsZero = False
        Me.mskcdfpas.DataType = SUControls.SUMaskDataType.szDataTypeStringZERO
        Me.mskcdfpas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdfpas.HelpButton = True
        Me.mskcdfpas.KeyPreview = True
        Me.mskcdfpas.Location = New System.Drawing.Point(33, 47)
        Me.mskcdfpas.Mask = "####"
        Me.mskcdfpas.Name = "mskcdfpas"
        Me.mskcdfpas.Scrollbars = SUControls.SUMaskScrollbars.szVertical
        Me.mskcdfpas.Size = New System.Drawing.Size(104, 20)
        Me.mskcdfpas.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(587, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'txtdsfpas
        '
        Me.txtdsfpas.Caption = "Descrição:"
        Me.txtdsfpas.ConsiderNullAsZero = False
        Me.txtdsfpas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsfpas.KeyPreview = True
        Me.txtdsfpas.Location = New System.Drawing.Point(16, 75)
        Me.txtdsfpas.MaxLength = 80
        Me.txtdsfpas.Name = "txtdsfpas"
        Me.txtdsfpas.Size = New System.Drawing.Size(559, 20)
        Me.txtdsfpas.TabIndex = 1
        '
        'frmFpas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(587, 110)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdUltimoFpas)
        Me.Controls.Add(Me.cmdProximoFpas)
        Me.Controls.Add(Me.cmdFpasAnterior)
        Me.Controls.Add(Me.cmdPrimeirofpas)
        Me.Controls.Add(Me.mskcdfpas)
        Me.Controls.Add(Me.txtdsfpas)
        Me.HelpContextID = 977000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 75)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFpas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "FPAS - Fundo de Previdência e Assistencia Social "
        CType(Me.mskcdfpas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsfpas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdUltimoFpas As SUControls.SUFocusButton
    Public WithEvents cmdProximoFpas As SUControls.SUFocusButton
    Public WithEvents cmdFpasAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeirofpas As SUControls.SUFocusButton
    Public WithEvents mskcdfpas As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsfpas As SUControls.SUMask
End Class
