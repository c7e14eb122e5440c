<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSIOPECargoPorCategoriaProfissional
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgCargo = New SUControls.SUGrid()
        Me.SuFrameQualificacaoProfissional = New SUControls.SUFrame()
        Me.lblArtigo1 = New System.Windows.Forms.Label()
        Me.lblArtigo61 = New System.Windows.Forms.Label()
        Me.SuCheckListaQualificacaoProfissionalArt1 = New SUControls.SUCheckedListBox()
        Me.SuButomOKQualProf = New SUControls.SUCommandButton()
        Me.SuCheckListaQualificacaoProfissionalArt61 = New SUControls.SUCheckedListBox()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrameQualificacaoProfissional.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(1065, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'trgCargo
        '
        Me.trgCargo.AutoRedraw = True
        Me.trgCargo.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCargo.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = CType(0, Short)
        SUGridVListItem1.Data = ""
        SUGridVListItem1.Picture = My.Resources.Resources.mão
        SUGridVListItem1.Text = ""
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VListStyle = CType(0, Short)
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgCargo.Layouts.Add(SUGridLayout1)
        Me.trgCargo.Location = New System.Drawing.Point(12, 44)
        Me.trgCargo.MarqueeStyle = CType(5, Short)
        Me.trgCargo.Name = "trgCargo"
        Me.trgCargo.Size = New System.Drawing.Size(1044, 502)
        Me.trgCargo.TabIndex = 7
        Me.trgCargo.UserLayout = False
        '
        'SuFrameQualificacaoProfissional
        '
        Me.SuFrameQualificacaoProfissional.Controls.Add(Me.lblArtigo1)
        Me.SuFrameQualificacaoProfissional.Controls.Add(Me.lblArtigo61)
        Me.SuFrameQualificacaoProfissional.Controls.Add(Me.SuCheckListaQualificacaoProfissionalArt1)
        Me.SuFrameQualificacaoProfissional.Controls.Add(Me.SuButomOKQualProf)
        Me.SuFrameQualificacaoProfissional.Controls.Add(Me.SuCheckListaQualificacaoProfissionalArt61)
        Me.SuFrameQualificacaoProfissional.Location = New System.Drawing.Point(39, 65)
        Me.SuFrameQualificacaoProfissional.Name = "SuFrameQualificacaoProfissional"
        Me.SuFrameQualificacaoProfissional.Size = New System.Drawing.Size(981, 443)
        Me.SuFrameQualificacaoProfissional.TabIndex = 8
        Me.SuFrameQualificacaoProfissional.TabStop = False
        Me.SuFrameQualificacaoProfissional.Visible = False
        '
        'lblArtigo1
        '
        Me.lblArtigo1.AutoSize = True
        Me.lblArtigo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArtigo1.Location = New System.Drawing.Point(22, 211)
        Me.lblArtigo1.Name = "lblArtigo1"
        Me.lblArtigo1.Size = New System.Drawing.Size(193, 16)
        Me.lblArtigo1.TabIndex = 4
        Me.lblArtigo1.Text = "Art. 1 da Lei nº 13.935/2019"
        '
        'lblArtigo61
        '
        Me.lblArtigo61.AutoSize = True
        Me.lblArtigo61.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArtigo61.Location = New System.Drawing.Point(22, 24)
        Me.lblArtigo61.Name = "lblArtigo61"
        Me.lblArtigo61.Size = New System.Drawing.Size(106, 16)
        Me.lblArtigo61.TabIndex = 3
        Me.lblArtigo61.Text = "Art. 61 da LDB"
        '
        'SuCheckListaQualificacaoProfissionalArt1
        '
        Me.SuCheckListaQualificacaoProfissionalArt1.CheckOnClick = True
        Me.SuCheckListaQualificacaoProfissionalArt1.FormattingEnabled = True
        Me.SuCheckListaQualificacaoProfissionalArt1.HorizontalScrollbar = True
        Me.SuCheckListaQualificacaoProfissionalArt1.Location = New System.Drawing.Point(24, 230)
        Me.SuCheckListaQualificacaoProfissionalArt1.Name = "SuCheckListaQualificacaoProfissionalArt1"
        Me.SuCheckListaQualificacaoProfissionalArt1.Size = New System.Drawing.Size(940, 154)
        Me.SuCheckListaQualificacaoProfissionalArt1.TabIndex = 2
        '
        'SuButomOKQualProf
        '
        Me.SuButomOKQualProf.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.SuButomOKQualProf.Location = New System.Drawing.Point(936, 390)
        Me.SuButomOKQualProf.Name = "SuButomOKQualProf"
        Me.SuButomOKQualProf.Size = New System.Drawing.Size(28, 23)
        Me.SuButomOKQualProf.TabIndex = 1
        Me.SuButomOKQualProf.UseVisualStyleBackColor = False
        '
        'SuCheckListaQualificacaoProfissionalArt61
        '
        Me.SuCheckListaQualificacaoProfissionalArt61.CheckOnClick = True
        Me.SuCheckListaQualificacaoProfissionalArt61.FormattingEnabled = True
        Me.SuCheckListaQualificacaoProfissionalArt61.HorizontalScrollbar = True
        Me.SuCheckListaQualificacaoProfissionalArt61.Location = New System.Drawing.Point(24, 43)
        Me.SuCheckListaQualificacaoProfissionalArt61.Name = "SuCheckListaQualificacaoProfissionalArt61"
        Me.SuCheckListaQualificacaoProfissionalArt61.Size = New System.Drawing.Size(940, 154)
        Me.SuCheckListaQualificacaoProfissionalArt61.TabIndex = 0
        '
        'frmSIOPECargoPorCategoriaProfissional
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1065, 558)
        Me.Controls.Add(Me.SuFrameQualificacaoProfissional)
        Me.Controls.Add(Me.trgCargo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 935000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(68, 194)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSIOPECargoPorCategoriaProfissional"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cargo por Categoria Profissional"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrameQualificacaoProfissional.ResumeLayout(False)
        Me.SuFrameQualificacaoProfissional.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgCargo As SUControls.SUGrid
    Friend WithEvents SuFrameQualificacaoProfissional As SUControls.SUFrame
    Friend WithEvents SuButomOKQualProf As SUControls.SUCommandButton
    Friend WithEvents SuCheckListaQualificacaoProfissionalArt61 As SUControls.SUCheckedListBox
    Friend WithEvents SuCheckListaQualificacaoProfissionalArt1 As SUControls.SUCheckedListBox
    Friend WithEvents lblArtigo61 As System.Windows.Forms.Label
    Friend WithEvents lblArtigo1 As System.Windows.Forms.Label
End Class
