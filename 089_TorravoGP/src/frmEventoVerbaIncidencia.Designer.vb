<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventoVerbaIncidencia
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
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdEvento = New SUControls.SUMask()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.lbldsEventoContabil = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(69)
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(595, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'mskcdEvento
        '
        Me.mskcdEvento.Caption = "Verba Contábil:"
        Me.mskcdEvento.ConsiderNullAsZero = False
        Me.mskcdEvento.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEvento.HelpButton = True
        Me.mskcdEvento.KeyPreview = True
        Me.mskcdEvento.Location = New System.Drawing.Point(48, 41)
        Me.mskcdEvento.Mask = "####"
        Me.mskcdEvento.Name = "mskcdEvento"
        Me.mskcdEvento.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdEvento.Size = New System.Drawing.Size(137, 20)
        Me.mskcdEvento.TabIndex = 0
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.FillStyle = 0
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.Header = "Verba Incidência"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn1.VListStyle = CType(0, Short)
        SUGridColumn1.Width = 60
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Header = "Categoria da Verba"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn2.VListStyle = CType(0, Short)
        SUGridColumn2.Width = 22
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Header = "Incide"
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn3.VListStyle = CType(0, Short)
        SUGridColumn3.Width = 12
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.KeyB
        Me.tgrnrCampo.Location = New System.Drawing.Point(9, 72)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(580, 250)
        Me.tgrnrCampo.TabIndex = 1
        Me.tgrnrCampo.Tag = "0"
        '
        'lbldsEventoContabil
        '
        Me.lbldsEventoContabil.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsEventoContabil.BackStyle = 0
        Me.lbldsEventoContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsEventoContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsEventoContabil.Location = New System.Drawing.Point(190, 44)
        Me.lbldsEventoContabil.Name = "lbldsEventoContabil"
        Me.lbldsEventoContabil.Size = New System.Drawing.Size(353, 15)
        Me.lbldsEventoContabil.TabIndex = 3
        '
        'frmEventoVerbaIncidencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(595, 327)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdEvento)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.lbldsEventoContabil)
        Me.HelpContextID = 373000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(299, 225)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEventoVerbaIncidencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas de Incidência por Verba Contábil"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEvento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdEvento As SUControls.SUMask
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents lbldsEventoContabil As SUControls.SULabel

End Class
