Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSigBolsista
    Inherits frmBase

#Region " Auto Gerado "

    'Form substitui Dispose para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    ' NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    ' É possível modificá-lo usando o Windows Form Designer.    
    ' Não o modifique usando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.tgrnrCampo, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Central
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SuGridColumn1.Field = "cdVerba"
        SuGridColumn1.Header = "Código"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sgsNone
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "A"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 8
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Field = "dsVerba"
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgsNone
        SuGridVListItem2.Data = "A"
        SuGridVListItem2.Text = "A"
        SuGridColumn2.VList.Add(SuGridVListItem2)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 37
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Bolsistas/Estagiários"
        SuGridColumn3.Length = 6
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sgsNone
        SuGridVListItem3.Data = "A"
        SuGridVListItem3.Text = "N"
        SuGridColumn3.VList.Add(SuGridVListItem3)
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 18
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Regime de Contrato"
        SuGridColumn4.Length = 6
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sgsNone
        SuGridVListItem4.Data = "1"
        SuGridVListItem4.Text = "1 - C.L.T"
        SuGridVListItem5.Data = "2"
        SuGridVListItem5.Text = "2 - Estatutário"
        SuGridVListItem6.Data = "3"
        SuGridVListItem6.Text = "3 - Regime Administrativo"
        SuGridVListItem7.Data = "4"
        SuGridVListItem7.Text = "4 - Outros"
        SuGridVListItem8.Data = "5"
        SuGridVListItem8.Text = "5 - Não Aplicavél"
        SuGridVListItem9.Data = "0"
        SuGridVListItem9.Text = ""
        SuGridColumn4.VList.Add(SuGridVListItem4)
        SuGridColumn4.VList.Add(SuGridVListItem5)
        SuGridColumn4.VList.Add(SuGridVListItem6)
        SuGridColumn4.VList.Add(SuGridVListItem7)
        SuGridColumn4.VList.Add(SuGridVListItem8)
        SuGridColumn4.VList.Add(SuGridVListItem9)
        SuGridColumn4.VListDefault = 6
        SuGridColumn4.VListStyle = 17
        SuGridColumn4.VListTranslate = True
        SuGridColumn4.VListType = SUControls.SUGridVListType.sgvllText
        SuGridColumn4.Width = 10
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        Me.tgrnrCampo.Layouts.Add(SuGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.sglInsertAfterFocus
        Me.tgrnrCampo.Location = New System.Drawing.Point(5, 39)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.RemoveEmptyRowOnExit = True
        Me.tgrnrCampo.Size = New System.Drawing.Size(551, 173)
        Me.tgrnrCampo.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(560, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSigBolsista
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(560, 223)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.HelpContextID = 243001
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(308, 44)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSigBolsista"
        Me.StartPosition = Windows.Forms.FormStartPosition.Manual
        Me.Text = "Regime de Contrato"
        CType(Me.tgrnrCampo, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Código VB Migrado "

    Public WithEvents tgrnrCampo As SUControls.SUGrid

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

#End Region

End Class
