<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPAgentesPoliticos
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim btnGrava As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnExclui As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnLimpa As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdUltimo = New SUControls.SUFocusButton()
        Me.cmdPrimeiro = New SUControls.SUFocusButton()
        Me.cmdAnterior = New SUControls.SUFocusButton()
        Me.cmdProximo = New SUControls.SUFocusButton()
        Me.mskcd = New SUControls.SUMask()
        Me.txtDs = New SUControls.SUMask()
        Me.lblCodigo = New SUControls.SULabel()
        Me.lblDescricao = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        btnGrava.AccessKey = "G"
        btnGrava.Default = True
        btnGrava.Text = "Grava"
        btnExclui.AccessKey = "E"
        btnExclui.CausesValidation = False
        btnExclui.Default = True
        btnExclui.Text = "Exclui"
        btnLimpa.AccessKey = "L"
        btnLimpa.CausesValidation = False
        btnLimpa.Default = True
        btnLimpa.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(btnGrava)
        Me.sbbButtonBar.Buttons.Add(btnExclui)
        Me.sbbButtonBar.Buttons.Add(btnLimpa)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(511, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'cmdUltimo
        '
        Me.cmdUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimo.Location = New System.Drawing.Point(199, 57)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Text = ">|"
        Me.cmdUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimo.TabIndex = 4
        Me.cmdUltimo.TabStop = False
        Me.cmdUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiro
        '
        Me.cmdPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiro.Location = New System.Drawing.Point(148, 57)
        Me.cmdPrimeiro.Name = "cmdPrimeiro"
        Me.cmdPrimeiro.Text = "|<"
        Me.cmdPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiro.TabIndex = 5
        Me.cmdPrimeiro.TabStop = False
        Me.cmdPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnterior.Location = New System.Drawing.Point(165, 57)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Text = "<"
        Me.cmdAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAnterior.TabIndex = 6
        Me.cmdAnterior.TabStop = False
        Me.cmdAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximo
        '
        Me.cmdProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximo.Location = New System.Drawing.Point(182, 57)
        Me.cmdProximo.Name = "cmdProximo"
        Me.cmdProximo.Text = ">"
        Me.cmdProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximo.TabIndex = 7
        Me.cmdProximo.TabStop = False
        Me.cmdProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximo.UseVisualStyleBackColor = False
        '
        'mskcd
        '
        Me.mskcd.ConsiderNullAsZero = False
        Me.mskcd.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcd.HelpButton = True
        Me.mskcd.KeyPreview = True
        Me.mskcd.Location = New System.Drawing.Point(100, 57)
        Me.mskcd.Mask = "###"
        Me.mskcd.Name = "mskcd"
        Me.mskcd.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcd.Size = New System.Drawing.Size(49, 20)
        Me.mskcd.TabIndex = 0
        '
        'txtDs
        '
        Me.txtDs.ConsiderNullAsZero = False
        Me.txtDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDs.KeyPreview = True
        Me.txtDs.Location = New System.Drawing.Point(100, 80)
        Me.txtDs.MaxLength = 50
        Me.txtDs.Name = "txtDs"
        Me.txtDs.Size = New System.Drawing.Size(353, 20)
        Me.txtDs.TabIndex = 1
        '
        'lblCodigo
        '
        Me.lblCodigo.AutoSize = True
        Me.lblCodigo.Location = New System.Drawing.Point(51, 58)
        Me.lblCodigo.Name = "lblCodigo"
        Me.lblCodigo.Size = New System.Drawing.Size(43, 13)
        Me.lblCodigo.TabIndex = 11
        Me.lblCodigo.Text = "Código:"
        '
        'lblDescricao
        '
        Me.lblDescricao.AutoSize = True
        Me.lblDescricao.Location = New System.Drawing.Point(36, 82)
        Me.lblDescricao.Name = "lblDescricao"
        Me.lblDescricao.Size = New System.Drawing.Size(58, 13)
        Me.lblDescricao.TabIndex = 12
        Me.lblDescricao.Text = "Descrição:"
        '
        'frmTCSPAgentesPoliticos
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(511, 118)
        Me.Controls.Add(Me.lblDescricao)
        Me.Controls.Add(Me.lblCodigo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdPrimeiro)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdProximo)
        Me.Controls.Add(Me.mskcd)
        Me.Controls.Add(Me.txtDs)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(40, 381)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPAgentesPoliticos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Agentes Políticos"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdUltimo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximo As SUControls.SUFocusButton
    Public WithEvents mskcd As SUControls.SUMask
    Public WithEvents txtDs As SUControls.SUMask
    Friend WithEvents lblCodigo As SUControls.SULabel
    Friend WithEvents lblDescricao As SUControls.SULabel
End Class
