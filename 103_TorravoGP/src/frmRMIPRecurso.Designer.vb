Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary.VBRUN

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRMIPRecurso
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRMIPRecurso))
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimo = New SUControls.SUFocusButton()
        Me.cmdPrimeiro = New SUControls.SUFocusButton()
        Me.cmdAnterior = New SUControls.SUFocusButton()
        Me.cmdProximo = New SUControls.SUFocusButton()
        Me.mskcd = New SUControls.SUMask()
        Me.txtDs = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsTopico_039 = New SUControls.SULabel()
        Me.lbldsTopico_000 = New SUControls.SULabel()
        CType(Me.mskcd,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtDs,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'cmdUltimo
        '
        Me.cmdUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdUltimo.Image = CType(resources.GetObject("cmdUltimo.Image"),System.Drawing.Image)
        Me.cmdUltimo.Location = New System.Drawing.Point(193, 56)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Picture = CType(resources.GetObject("cmdUltimo.Picture"),System.Drawing.Image)
        Me.cmdUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimo.TabIndex = 2
        Me.cmdUltimo.TabStop = false
        Me.cmdUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimo.UseVisualStyleBackColor = false
        '
        'cmdPrimeiro
        '
        Me.cmdPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdPrimeiro.Image = CType(resources.GetObject("cmdPrimeiro.Image"),System.Drawing.Image)
        Me.cmdPrimeiro.Location = New System.Drawing.Point(141, 56)
        Me.cmdPrimeiro.Name = "cmdPrimeiro"
        Me.cmdPrimeiro.Picture = CType(resources.GetObject("cmdPrimeiro.Picture"),System.Drawing.Image)
        Me.cmdPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiro.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiro.TabIndex = 3
        Me.cmdPrimeiro.TabStop = false
        Me.cmdPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiro.UseVisualStyleBackColor = false
        '
        'cmdAnterior
        '
        Me.cmdAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdAnterior.Image = CType(resources.GetObject("cmdAnterior.Image"),System.Drawing.Image)
        Me.cmdAnterior.Location = New System.Drawing.Point(158, 56)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Picture = CType(resources.GetObject("cmdAnterior.Picture"),System.Drawing.Image)
        Me.cmdAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAnterior.TabIndex = 4
        Me.cmdAnterior.TabStop = false
        Me.cmdAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAnterior.UseVisualStyleBackColor = false
        '
        'cmdProximo
        '
        Me.cmdProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdProximo.Image = CType(resources.GetObject("cmdProximo.Image"),System.Drawing.Image)
        Me.cmdProximo.Location = New System.Drawing.Point(175, 56)
        Me.cmdProximo.Name = "cmdProximo"
        Me.cmdProximo.Picture = CType(resources.GetObject("cmdProximo.Picture"),System.Drawing.Image)
        Me.cmdProximo.Size = New System.Drawing.Size(18, 19)
        Me.cmdProximo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximo.TabIndex = 5
        Me.cmdProximo.TabStop = false
        Me.cmdProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximo.UseVisualStyleBackColor = false
        '
        'mskcd
        '
        Me.mskcd.ConsiderNullAsZero = false
        Me.mskcd.DataType = SUControls.SUMaskDataType.sbInteger
        Me.mskcd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskcd.HelpButton = true
        Me.mskcd.HelpContextID = 315010
        Me.mskcd.KeyPreview = true
        Me.mskcd.Location = New System.Drawing.Point(92, 56)
        Me.mskcd.Mask = "###"
        Me.mskcd.Name = "mskcd"
        Me.mskcd.Scrollbars = SUControls.SUMaskScrollbars.OnDemand
        Me.mskcd.Size = New System.Drawing.Size(49, 20)
        Me.mskcd.TabIndex = 0
        '
        'txtDs
        '
        Me.txtDs.ConsiderNullAsZero = false
        Me.txtDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtDs.HelpContextID = 313020
        Me.txtDs.KeyPreview = true
        Me.txtDs.Location = New System.Drawing.Point(92, 79)
        Me.txtDs.MaxLength = 50
        Me.txtDs.Name = "txtDs"
        Me.txtDs.Size = New System.Drawing.Size(353, 20)
        Me.txtDs.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.Top
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton4.AccessKey = "G"
        SUButtonBarButton4.Default = true
        SUButtonBarButton4.Text = "Grava"
        SUButtonBarButton5.AccessKey = "E"
        SUButtonBarButton5.CausesValidation = false
        SUButtonBarButton5.Default = true
        SUButtonBarButton5.Text = "Exclui"
        SUButtonBarButton6.AccessKey = "L"
        SUButtonBarButton6.CausesValidation = false
        SUButtonBarButton6.Default = true
        SUButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(470, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'lbldsTopico_039
        '
        Me.lbldsTopico_039.AutoSize = true
        Me.lbldsTopico_039.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_039.BackStyle = VB6BackStyleConstants.Transparent
        Me.lbldsTopico_039.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbldsTopico_039.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_039.Location = New System.Drawing.Point(38, 60)
        Me.lbldsTopico_039.Name = "lbldsTopico_039"
        Me.lbldsTopico_039.Size = New System.Drawing.Size(43, 13)
        Me.lbldsTopico_039.TabIndex = 8
        Me.lbldsTopico_039.Text = "Código:"
        Me.lbldsTopico_039.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsTopico_000
        '
        Me.lbldsTopico_000.AutoSize = true
        Me.lbldsTopico_000.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_000.BackStyle = VB6BackStyleConstants.Transparent
        Me.lbldsTopico_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbldsTopico_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_000.Location = New System.Drawing.Point(25, 82)
        Me.lbldsTopico_000.Name = "lbldsTopico_000"
        Me.lbldsTopico_000.Size = New System.Drawing.Size(58, 13)
        Me.lbldsTopico_000.TabIndex = 7
        Me.lbldsTopico_000.Text = "Descrição:"
        Me.lbldsTopico_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRMIPRecurso
        '
        Me.AutoRedraw = true
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(470, 114)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdPrimeiro)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdProximo)
        Me.Controls.Add(Me.mskcd)
        Me.Controls.Add(Me.txtDs)
        Me.Controls.Add(Me.lbldsTopico_039)
        Me.Controls.Add(Me.lbldsTopico_000)
        Me.HelpContextID = 315000
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(259, 135)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmRMIPRecurso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Recurso"
        CType(Me.mskcd,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtDs,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Public WithEvents cmdUltimo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximo As SUControls.SUFocusButton
    Public WithEvents mskcd As SUControls.SUMask
    Public WithEvents txtDs As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsTopico_039 As SUControls.SULabel
    Public WithEvents lbldsTopico_000 As SUControls.SULabel
End Class
