<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLocalContabil
    Inherits Torravo.GP.frmBase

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
#Disable Warning IDE1006 ' Estilos de Nomenclatura
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLocalContabil))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.cmdProximoLocal = New SUControls.SUFocusButton()
        Me.cmdLocalAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroLocal = New SUControls.SUFocusButton()
        Me.cmdUltimoLocal = New SUControls.SUFocusButton()
        Me.mskcdLocal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtnmLocal = New SUControls.SUMask()
        Me.ocxDescricaoEstendida = New SUControls.SUMask()
        CType(Me.mskcdLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxDescricaoEstendida, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(282, 48)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 8
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cmdProximoLocal
        '
        Me.cmdProximoLocal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoLocal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoLocal.Image = CType(resources.GetObject("cmdProximoLocal.Image"), System.Drawing.Image)
        Me.cmdProximoLocal.Location = New System.Drawing.Point(249, 48)
        Me.cmdProximoLocal.Name = "cmdProximoLocal"
        Me.cmdProximoLocal.Picture = CType(resources.GetObject("cmdProximoLocal.Picture"), System.Drawing.Image)
        Me.cmdProximoLocal.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoLocal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoLocal.TabIndex = 3
        Me.cmdProximoLocal.TabStop = False
        Me.cmdProximoLocal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoLocal.UseVisualStyleBackColor = False
        '
        'cmdLocalAnterior
        '
        Me.cmdLocalAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdLocalAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLocalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLocalAnterior.Image = CType(resources.GetObject("cmdLocalAnterior.Image"), System.Drawing.Image)
        Me.cmdLocalAnterior.Location = New System.Drawing.Point(233, 48)
        Me.cmdLocalAnterior.Name = "cmdLocalAnterior"
        Me.cmdLocalAnterior.Picture = CType(resources.GetObject("cmdLocalAnterior.Picture"), System.Drawing.Image)
        Me.cmdLocalAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdLocalAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdLocalAnterior.TabIndex = 4
        Me.cmdLocalAnterior.TabStop = False
        Me.cmdLocalAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLocalAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroLocal
        '
        Me.cmdPrimeiroLocal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroLocal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroLocal.Image = CType(resources.GetObject("cmdPrimeiroLocal.Image"), System.Drawing.Image)
        Me.cmdPrimeiroLocal.Location = New System.Drawing.Point(217, 48)
        Me.cmdPrimeiroLocal.Name = "cmdPrimeiroLocal"
        Me.cmdPrimeiroLocal.Picture = CType(resources.GetObject("cmdPrimeiroLocal.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroLocal.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroLocal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroLocal.TabIndex = 5
        Me.cmdPrimeiroLocal.TabStop = False
        Me.cmdPrimeiroLocal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroLocal.UseVisualStyleBackColor = False
        '
        'cmdUltimoLocal
        '
        Me.cmdUltimoLocal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoLocal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoLocal.Image = CType(resources.GetObject("cmdUltimoLocal.Image"), System.Drawing.Image)
        Me.cmdUltimoLocal.Location = New System.Drawing.Point(265, 48)
        Me.cmdUltimoLocal.Name = "cmdUltimoLocal"
        Me.cmdUltimoLocal.Picture = CType(resources.GetObject("cmdUltimoLocal.Picture"), System.Drawing.Image)
        Me.cmdUltimoLocal.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoLocal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoLocal.TabIndex = 6
        Me.cmdUltimoLocal.TabStop = False
        Me.cmdUltimoLocal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoLocal.UseVisualStyleBackColor = False
        '
        'mskcdLocal
        '
        Me.mskcdLocal.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskcdLocal.Caption = "Código:"
        Me.mskcdLocal.ConsiderNullAsZero = False
        Me.mskcdLocal.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocal.HelpButton = True
        Me.mskcdLocal.KeyPreview = True
        Me.mskcdLocal.Location = New System.Drawing.Point(96, 48)
        Me.mskcdLocal.Mask = "#####0"
        Me.mskcdLocal.Name = "mskcdLocal"
        Me.mskcdLocal.Scrollbars = SUControls.SUMaskScrollbars.vbLeft
        Me.mskcdLocal.Size = New System.Drawing.Size(118, 20)
        Me.mskcdLocal.TabIndex = 0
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
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Copia"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.[Default] = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(574, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'txtnmLocal
        '
        Me.txtnmLocal.Caption = "Descrição Reduzida:"
        Me.txtnmLocal.ConsiderNullAsZero = False
        Me.txtnmLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmLocal.KeyPreview = True
        Me.txtnmLocal.Location = New System.Drawing.Point(32, 78)
        Me.txtnmLocal.MaxLength = 30
        Me.txtnmLocal.Name = "txtnmLocal"
        Me.txtnmLocal.Size = New System.Drawing.Size(357, 20)
        Me.txtnmLocal.TabIndex = 1
        '
        'ocxDescricaoEstendida
        '
        Me.ocxDescricaoEstendida.Caption = "Descrição Estendida:"
        Me.ocxDescricaoEstendida.ConsiderNullAsZero = False
        Me.ocxDescricaoEstendida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxDescricaoEstendida.KeyPreview = True
        Me.ocxDescricaoEstendida.Location = New System.Drawing.Point(28, 106)
        Me.ocxDescricaoEstendida.MaxLength = 50
        Me.ocxDescricaoEstendida.Name = "ocxDescricaoEstendida"
        Me.ocxDescricaoEstendida.Size = New System.Drawing.Size(503, 20)
        Me.ocxDescricaoEstendida.TabIndex = 2
        '
        'frmLocalContabil
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(574, 140)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.cmdProximoLocal)
        Me.Controls.Add(Me.cmdLocalAnterior)
        Me.Controls.Add(Me.cmdPrimeiroLocal)
        Me.Controls.Add(Me.cmdUltimoLocal)
        Me.Controls.Add(Me.mskcdLocal)
        Me.Controls.Add(Me.txtnmLocal)
        Me.Controls.Add(Me.ocxDescricaoEstendida)
        Me.HelpContextID = 99491
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(168, 375)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLocalContabil"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Local Contábil"
        CType(Me.mskcdLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxDescricaoEstendida, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

#Enable Warning IDE1006 ' Estilos de Nomenclatura
    End Sub

    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents cmdProximoLocal As SUControls.SUFocusButton
    Public WithEvents cmdLocalAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroLocal As SUControls.SUFocusButton
    Public WithEvents cmdUltimoLocal As SUControls.SUFocusButton
    Public WithEvents mskcdLocal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtnmLocal As SUControls.SUMask
#Disable Warning IDE1006 ' Estilos de Nomenclatura
    Public WithEvents ocxDescricaoEstendida As SUControls.SUMask
#Enable Warning IDE1006 ' Estilos de Nomenclatura
End Class
