Imports VBLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrosRais
    Inherits Torravo.GP.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrosRais))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frmTopico = New SUControls.SUFrame()
        Me.cmdUltimoTopico = New SUControls.SUFocusButton()
        Me.cmdProximoTopico = New SUControls.SUFocusButton()
        Me.cmdTopicoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTopico = New SUControls.SUFocusButton()
        Me.txtDsTopico = New SUControls.SUMask()
        Me.mskcdTopico = New SUControls.SUMask()
        Me.frmVerbas = New SUControls.SUFrame()
        Me.mskMes = New SUControls.SUMask()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.mskAnoBase = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.frmTopico.SuspendLayout()
        CType(Me.txtDsTopico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTopico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmVerbas.SuspendLayout()
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmTopico
        '
        Me.frmTopico.BackColor = System.Drawing.SystemColors.Control
        Me.frmTopico.Controls.Add(Me.cmdUltimoTopico)
        Me.frmTopico.Controls.Add(Me.cmdProximoTopico)
        Me.frmTopico.Controls.Add(Me.cmdTopicoAnterior)
        Me.frmTopico.Controls.Add(Me.cmdPrimeiroTopico)
        Me.frmTopico.Controls.Add(Me.txtDsTopico)
        Me.frmTopico.Controls.Add(Me.mskcdTopico)
        Me.frmTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTopico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTopico.Location = New System.Drawing.Point(4, 59)
        Me.frmTopico.Name = "frmTopico"
        Me.frmTopico.Size = New System.Drawing.Size(457, 63)
        Me.frmTopico.TabIndex = 1
        Me.frmTopico.TabStop = False
        Me.frmTopico.Text = "Tópico"
        '
        'cmdUltimoTopico
        '
        Me.cmdUltimoTopico.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoTopico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTopico.Image = CType(resources.GetObject("cmdUltimoTopico.Image"), System.Drawing.Image)
        Me.cmdUltimoTopico.Location = New System.Drawing.Point(182, 12)
        Me.cmdUltimoTopico.Name = "cmdUltimoTopico"
        Me.cmdUltimoTopico.Picture = CType(resources.GetObject("cmdUltimoTopico.Picture"), System.Drawing.Image)
        Me.cmdUltimoTopico.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoTopico.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoTopico.TabIndex = 10
        Me.cmdUltimoTopico.TabStop = False
        Me.cmdUltimoTopico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoTopico.UseVisualStyleBackColor = False
        '
        'cmdProximoTopico
        '
        Me.cmdProximoTopico.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoTopico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTopico.Image = CType(resources.GetObject("cmdProximoTopico.Image"), System.Drawing.Image)
        Me.cmdProximoTopico.Location = New System.Drawing.Point(165, 12)
        Me.cmdProximoTopico.Name = "cmdProximoTopico"
        Me.cmdProximoTopico.Picture = CType(resources.GetObject("cmdProximoTopico.Picture"), System.Drawing.Image)
        Me.cmdProximoTopico.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTopico.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoTopico.TabIndex = 13
        Me.cmdProximoTopico.TabStop = False
        Me.cmdProximoTopico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoTopico.UseVisualStyleBackColor = False
        '
        'cmdTopicoAnterior
        '
        Me.cmdTopicoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTopicoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTopicoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTopicoAnterior.Image = CType(resources.GetObject("cmdTopicoAnterior.Image"), System.Drawing.Image)
        Me.cmdTopicoAnterior.Location = New System.Drawing.Point(148, 12)
        Me.cmdTopicoAnterior.Name = "cmdTopicoAnterior"
        Me.cmdTopicoAnterior.Picture = CType(resources.GetObject("cmdTopicoAnterior.Picture"), System.Drawing.Image)
        Me.cmdTopicoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTopicoAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTopicoAnterior.TabIndex = 12
        Me.cmdTopicoAnterior.TabStop = False
        Me.cmdTopicoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTopicoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroTopico
        '
        Me.cmdPrimeiroTopico.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroTopico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTopico.Image = CType(resources.GetObject("cmdPrimeiroTopico.Image"), System.Drawing.Image)
        Me.cmdPrimeiroTopico.Location = New System.Drawing.Point(133, 12)
        Me.cmdPrimeiroTopico.Name = "cmdPrimeiroTopico"
        Me.cmdPrimeiroTopico.Picture = CType(resources.GetObject("cmdPrimeiroTopico.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTopico.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTopico.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroTopico.TabIndex = 11
        Me.cmdPrimeiroTopico.TabStop = False
        Me.cmdPrimeiroTopico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroTopico.UseVisualStyleBackColor = False
        '
        'txtDsTopico
        '
        Me.txtDsTopico.Caption = "Descrição:"
        Me.txtDsTopico.ConsiderNullAsZero = False
        Me.txtDsTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsTopico.KeyPreview = True
        Me.txtDsTopico.Location = New System.Drawing.Point(23, 35)
        Me.txtDsTopico.MaxLength = 50
        Me.txtDsTopico.Name = "txtDsTopico"
        Me.txtDsTopico.Size = New System.Drawing.Size(413, 20)
        Me.txtDsTopico.TabIndex = 2
        '
        'mskcdTopico
        '
        Me.mskcdTopico.Caption = "Código:"
        Me.mskcdTopico.ConsiderNullAsZero = False
        Me.mskcdTopico.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTopico.HelpButton = True
        Me.mskcdTopico.KeyPreview = True
        Me.mskcdTopico.Location = New System.Drawing.Point(39, 12)
        Me.mskcdTopico.Mask = "##"
        Me.mskcdTopico.Name = "mskcdTopico"
        Me.mskcdTopico.Scrollbars = SUControls.SUMaskScrollbars.Blank
        Me.mskcdTopico.Size = New System.Drawing.Size(93, 20)
        Me.mskcdTopico.TabIndex = 1
        '
        'frmVerbas
        '
        Me.frmVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.frmVerbas.Controls.Add(Me.mskMes)
        Me.frmVerbas.Controls.Add(Me.tgrnrCampo)
        Me.frmVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmVerbas.Location = New System.Drawing.Point(5, 121)
        Me.frmVerbas.Name = "frmVerbas"
        Me.frmVerbas.Size = New System.Drawing.Size(456, 235)
        Me.frmVerbas.TabIndex = 3
        Me.frmVerbas.TabStop = False
        Me.frmVerbas.Text = "Verbas"
        '
        'mskMes
        '
        Me.mskMes.Caption = "Mês:"
        Me.mskMes.ConsiderNullAsZero = False
        Me.mskMes.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMes.HelpButton = True
        Me.mskMes.KeyPreview = True
        Me.mskMes.Location = New System.Drawing.Point(50, 11)
        Me.mskMes.Mask = "#0"
        Me.mskMes.Name = "mskMes"
        Me.mskMes.Scrollbars = SUControls.SUMaskScrollbars.Blank
        Me.mskMes.Size = New System.Drawing.Size(74, 20)
        Me.mskMes.TabIndex = 3
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn1.Editable = True
        SuGridColumn1.Field = "cdVerba"
        SuGridColumn1.Header = "Código"
        SuGridColumn1.HelpButton = True
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Field = "dsVerba"
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 43
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "(+/-)"
        SuGridColumn3.Length = 1
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 4
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.tgrnrCampo.Layouts.Add(SuGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.tgrnrCampo.Location = New System.Drawing.Point(16, 40)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.RemoveEmptyRowOnExit = True
        Me.tgrnrCampo.Size = New System.Drawing.Size(425, 178)
        Me.tgrnrCampo.TabIndex = 4
        '
        'mskAnoBase
        '
        Me.mskAnoBase.Caption = "Ano Base:"
        Me.mskAnoBase.ConsiderNullAsZero = False
        Me.mskAnoBase.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskAnoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoBase.KeyPreview = True
        Me.mskAnoBase.Location = New System.Drawing.Point(159, 39)
        Me.mskAnoBase.Mask = "####"
        Me.mskAnoBase.Name = "mskAnoBase"
        Me.mskAnoBase.Scrollbars = SUControls.SUMaskScrollbars.Blank
        Me.mskAnoBase.Size = New System.Drawing.Size(101, 20)
        Me.mskAnoBase.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(467, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'frmParametrosRais
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(467, 360)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmTopico)
        Me.Controls.Add(Me.frmVerbas)
        Me.Controls.Add(Me.mskAnoBase)
        Me.HelpContextID = 229000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(187, 237)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrosRais"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização de Verbas da RAIS"
        Me.frmTopico.ResumeLayout(False)
        CType(Me.txtDsTopico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTopico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmVerbas.ResumeLayout(False)
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frmTopico As SUControls.SUFrame
    Public WithEvents cmdUltimoTopico As SUControls.SUFocusButton
    Public WithEvents cmdProximoTopico As SUControls.SUFocusButton
    Public WithEvents cmdTopicoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTopico As SUControls.SUFocusButton
    Public WithEvents txtDsTopico As SUControls.SUMask
    Public WithEvents mskcdTopico As SUControls.SUMask
    Public WithEvents frmVerbas As SUControls.SUFrame
    Public WithEvents mskMes As SUControls.SUMask
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents mskAnoBase As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
