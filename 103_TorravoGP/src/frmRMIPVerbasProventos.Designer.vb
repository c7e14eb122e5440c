<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMIPVerbasProventos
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


    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRMIPVerbasProventos))
        Dim gridlayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim gridcolumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gridcolumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gridcolumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gridcolumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gridcolumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gridvlistitem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gridvlistitem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gridvlistitem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdColunaSeguinte = New SUControls.SUFocusButton
        Me.cmdColunaAnterior = New SUControls.SUFocusButton
        Me.cmpPrimeiraColuna = New SUControls.SUFocusButton
        Me.cmdUltimaColuna = New SUControls.SUFocusButton
        Me.mskcdColuna = New SUControls.SUMask
        Me.tgrnrCampo = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lbldsColuna = New SUControls.SULabel
        CType(Me.mskcdColuna, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdColunaSeguinte
        '
        Me.cmdColunaSeguinte.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdColunaSeguinte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdColunaSeguinte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColunaSeguinte.Image = CType(resources.GetObject("cmdColunaSeguinte.Image"), System.Drawing.Image)
        Me.cmdColunaSeguinte.Location = New System.Drawing.Point(202, 46)
        Me.cmdColunaSeguinte.Name = "cmdColunaSeguinte"
        Me.cmdColunaSeguinte.Picture = CType(resources.GetObject("cmdColunaSeguinte.Picture"), System.Drawing.Image)
        Me.cmdColunaSeguinte.Size = New System.Drawing.Size(17, 19)
        Me.cmdColunaSeguinte.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdColunaSeguinte.TabIndex = 2
        Me.cmdColunaSeguinte.TabStop = False
        Me.cmdColunaSeguinte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdColunaSeguinte.UseVisualStyleBackColor = False
        '
        'cmdColunaAnterior
        '
        Me.cmdColunaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdColunaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdColunaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColunaAnterior.Image = CType(resources.GetObject("cmdColunaAnterior.Image"), System.Drawing.Image)
        Me.cmdColunaAnterior.Location = New System.Drawing.Point(185, 46)
        Me.cmdColunaAnterior.Name = "cmdColunaAnterior"
        Me.cmdColunaAnterior.Picture = CType(resources.GetObject("cmdColunaAnterior.Picture"), System.Drawing.Image)
        Me.cmdColunaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdColunaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdColunaAnterior.TabIndex = 3
        Me.cmdColunaAnterior.TabStop = False
        Me.cmdColunaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdColunaAnterior.UseVisualStyleBackColor = False
        '
        'cmpPrimeiraColuna
        '
        Me.cmpPrimeiraColuna.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmpPrimeiraColuna.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmpPrimeiraColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmpPrimeiraColuna.Image = CType(resources.GetObject("cmpPrimeiraColuna.Image"), System.Drawing.Image)
        Me.cmpPrimeiraColuna.Location = New System.Drawing.Point(168, 46)
        Me.cmpPrimeiraColuna.Name = "cmpPrimeiraColuna"
        Me.cmpPrimeiraColuna.Picture = CType(resources.GetObject("cmpPrimeiraColuna.Picture"), System.Drawing.Image)
        Me.cmpPrimeiraColuna.Size = New System.Drawing.Size(17, 19)
        Me.cmpPrimeiraColuna.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmpPrimeiraColuna.TabIndex = 4
        Me.cmpPrimeiraColuna.TabStop = False
        Me.cmpPrimeiraColuna.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmpPrimeiraColuna.UseVisualStyleBackColor = False
        '
        'cmdUltimaColuna
        '
        Me.cmdUltimaColuna.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaColuna.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaColuna.Image = CType(resources.GetObject("cmdUltimaColuna.Image"), System.Drawing.Image)
        Me.cmdUltimaColuna.Location = New System.Drawing.Point(219, 46)
        Me.cmdUltimaColuna.Name = "cmdUltimaColuna"
        Me.cmdUltimaColuna.Picture = CType(resources.GetObject("cmdUltimaColuna.Picture"), System.Drawing.Image)
        Me.cmdUltimaColuna.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaColuna.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaColuna.TabIndex = 5
        Me.cmdUltimaColuna.TabStop = False
        Me.cmdUltimaColuna.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaColuna.UseVisualStyleBackColor = False
        '
        'mskcdColuna
        '
        Me.mskcdColuna.Caption = "Código Verba Padrão:"
        Me.mskcdColuna.ConsiderNullAsZero = False
        Me.mskcdColuna.DataType = SUControls.SUMaskDataType.INTEGER
        Me.mskcdColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdColuna.HelpButton = True
        Me.mskcdColuna.HelpContextID = 243020
        Me.mskcdColuna.KeyPreview = True
        Me.mskcdColuna.Location = New System.Drawing.Point(5, 46)
        Me.mskcdColuna.Mask = "###"
        Me.mskcdColuna.Name = "mskcdColuna"
        Me.mskcdColuna.Scrollbars = SUControls.SUMaskScrollbars.[Nothing]
        Me.mskcdColuna.Size = New System.Drawing.Size(162, 20)
        Me.mskcdColuna.TabIndex = 0
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HelpContextID = 243004
        Me.tgrnrCampo.KeyPreview = True
        gridcolumn1.Alignment = SUControls.SUGridAlignment.CENTER
        gridcolumn1.DataType = SUControls.SUGridColumnDataType.INTEGER
        gridcolumn1.Editable = True
        gridcolumn1.Field = "cdVerba"
        gridcolumn1.Header = "Código"
        gridcolumn1.LeaveIfEmpty = True
        gridcolumn1.LeaveIfZero = True
        gridcolumn1.Length = 4
        gridcolumn1.Mask = "####"
        gridcolumn1.Scrollbar = SUControls.SUGridScrollBar.NONE
        gridcolumn1.VListStyle = 0
        gridcolumn1.Width = 12
        gridcolumn1.ZeroIsValid = False
        gridcolumn2.Alignment = SUControls.SUGridAlignment.LEFT
        gridcolumn2.Field = "dsVerba"
        gridcolumn2.Header = "Descrição"
        gridcolumn2.Length = 0
        gridcolumn2.Scrollbar = SUControls.SUGridScrollBar.NONE
        gridcolumn2.VListStyle = 0
        gridcolumn2.Width = 37
        gridcolumn2.ZeroIsValid = False
        gridcolumn3.Alignment = SUControls.SUGridAlignment.CENTER
        gridcolumn3.DataType = SUControls.SUGridColumnDataType.INTEGER
        gridcolumn3.Editable = True
        gridcolumn3.Header = "%"
        gridcolumn3.Length = 6
        gridcolumn3.Mask = "###.00"
        gridcolumn3.Scrollbar = SUControls.SUGridScrollBar.NONE
        gridcolumn3.VListStyle = 0
        gridcolumn3.Width = 10
        gridcolumn3.ZeroIsValid = False
        gridcolumn4.Editable = True
        gridcolumn4.Header = "(+/-)"
        gridcolumn4.Length = 1
        gridcolumn4.Scrollbar = SUControls.SUGridScrollBar.NONE
        gridcolumn4.VListStyle = 0
        gridcolumn4.Width = 6
        gridcolumn4.ZeroIsValid = False
        gridcolumn5.Alignment = SUControls.SUGridAlignment.LEFT
        gridcolumn5.Editable = True
        gridcolumn5.Header = "Tipo Valor"
        gridcolumn5.HeaderAlign = SUControls.SUGridAlignment.LEFT
        gridcolumn5.Length = 2
        gridcolumn5.Scrollbar = SUControls.SUGridScrollBar.NONE
        gridvlistitem1.Data = " "
        gridvlistitem1.Text = ""
        gridvlistitem2.Data = "VM"
        gridvlistitem2.Text = "Valor Mensal"
        gridvlistitem3.Data = "VI"
        gridvlistitem3.Text = "Valor Integral"
        gridcolumn5.VList.Add(gridvlistitem1)
        gridcolumn5.VList.Add(gridvlistitem2)
        gridcolumn5.VList.Add(gridvlistitem3)
        gridcolumn5.VListStyle = 17
        gridcolumn5.VListTranslate = True
        gridcolumn5.VListType = SUControls.SUGridVListType.SULIST
        gridcolumn5.Width = 5
        gridcolumn5.ZeroIsValid = False
        gridlayout1.Columns.Add(gridcolumn1)
        gridlayout1.Columns.Add(gridcolumn2)
        gridlayout1.Columns.Add(gridcolumn3)
        gridlayout1.Columns.Add(gridcolumn4)
        gridlayout1.Columns.Add(gridcolumn5)
        Me.tgrnrCampo.Layouts.Add(gridlayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.AUTO
        Me.tgrnrCampo.Location = New System.Drawing.Point(28, 75)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(505, 214)
        Me.tgrnrCampo.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(560, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'lbldsColuna
        '
        Me.lbldsColuna.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsColuna.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsColuna.Location = New System.Drawing.Point(242, 46)
        Me.lbldsColuna.Name = "lbldsColuna"
        Me.lbldsColuna.Size = New System.Drawing.Size(298, 18)
        Me.lbldsColuna.TabIndex = 7
        '
        'frmRMIPVerbasProventos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(560, 310)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdColunaSeguinte)
        Me.Controls.Add(Me.cmdColunaAnterior)
        Me.Controls.Add(Me.cmpPrimeiraColuna)
        Me.Controls.Add(Me.cmdUltimaColuna)
        Me.Controls.Add(Me.mskcdColuna)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.lbldsColuna)
        Me.HelpContextID = 243000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(87, 164)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRMIPVerbasProventos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas - Agregação"
        CType(Me.mskcdColuna, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdColunaSeguinte As SUControls.SUFocusButton
    Public WithEvents cmdColunaAnterior As SUControls.SUFocusButton
    Public WithEvents cmpPrimeiraColuna As SUControls.SUFocusButton
    Public WithEvents cmdUltimaColuna As SUControls.SUFocusButton
    Public WithEvents mskcdColuna As SUControls.SUMask
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsColuna As SUControls.SULabel
End Class
