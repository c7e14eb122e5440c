<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPersonalizaBarraBotoes
    Inherits SUControls.SUForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPersonalizaBarraBotoes))
        Dim SuMenu1 As SUControls.SUMenu = New SUControls.SUMenu()
        Dim SuMenu3 As SUControls.SUMenu = New SUControls.SUMenu()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgCampos = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgCampos.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgCampos
        '
        Me.trgCampos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCampos.HasPopUpMenu = True
        Me.trgCampos.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgCampos.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgCampos.Layouts.Add(SUGridLayout1)
        Me.trgCampos.LineInsertType = SUControls.SUGridLineInsertType.sugDoNotInsert
        Me.trgCampos.Location = New System.Drawing.Point(4, 38)
        Me.trgCampos.MarqueeStyle = SUControls.SUGridMarqueeStyle.sugDottedCellBorder
        Me.trgCampos.Menus.Add(SuMenu1)
        Me.trgCampos.Menus.Add(SuMenu3)
        Me.trgCampos.Name = "trgCampos"
        Me.trgCampos.RemoveEmptyRowOnExit = True
        Me.trgCampos.Size = New System.Drawing.Size(438, 358)
        Me.trgCampos.TabIndex = 0
        Me.trgCampos.TabStop = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        '
        'SuMenu1
        '
        SuMenu1.Caption = "Marcar Todos"
        SuMenu1.Enabled = True
        SuMenu1.HelpContextID = 0
        SuMenu1.Name = "trgCampos_M00"
        SuMenu1.Visible = True
        '
        'SuMenu3
        '
        SuMenu3.Caption = "Desmarcar Todos"
        SuMenu3.Enabled = True
        SuMenu3.HelpContextID = 0
        SuMenu3.Name = "trgCampos_M01"
        SuMenu3.Visible = True
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.sugCenter
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.sugCheckBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sugText
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.sugNone
        SUGridColumn1.Header = ""
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sugCenter
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.sugNone
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(446, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "D"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Desfaz"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmPersonalizaBarraBotoes
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(446, 401)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmPersonalizaBarraBotoes"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpWindowsDefault
        Me.Text = "Personalização da Barra de Botões"
        Me.Visible = False
        Me.Controls.Add(Me.trgCampos)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgCampos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgCampos.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgCampos As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
