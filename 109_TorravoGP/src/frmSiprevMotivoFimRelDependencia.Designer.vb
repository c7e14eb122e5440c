Imports System.Runtime.CompilerServices
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSiprevMotivoFimRelDependencia
    Inherits frmBase

    <DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> _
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
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgFimDependencia = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.trgFimDependencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgFimDependencia
        '
        Me.trgFimDependencia.AutoRedraw = True
        Me.trgFimDependencia.Editable = True
        Me.trgFimDependencia.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFimDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFimDependencia.KeyPreview = True
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.sgLeftCenter
        SUGridColumn3.Header = "Motivo do Fim da Dependência "
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sgLeftCenter
        SUGridColumn3.Length = 20
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sgNone
        SUGridVListItem7.Data = "1"
        SUGridVListItem7.Text = "Outros"
        SUGridVListItem8.Data = "2"
        SUGridVListItem8.Text = "Maioridade"
        SUGridVListItem9.Data = "3"
        SUGridVListItem9.Text = "Emancipação"
        SUGridVListItem10.Data = "4"
        SUGridVListItem10.Text = "Decisão Judicial"
        SUGridVListItem11.Data = "5"
        SUGridVListItem11.Text = "Óbito"
        SUGridVListItem12.Data = "6"
        SUGridVListItem12.Text = "Separação Judicial"
        SUGridVListItem13.Data = "7"
        SUGridVListItem13.Text = "Independência Econômica"
        SUGridVListItem14.Data = "8"
        SUGridVListItem14.Text = "Cessação de Invalidez"
        SUGridVListItem15.Data = "9"
        SUGridVListItem15.Text = "Outros"
        SUGridColumn3.VList.Add(SUGridVListItem7)
        SUGridColumn3.VList.Add(SUGridVListItem8)
        SUGridColumn3.VList.Add(SUGridVListItem9)
        SUGridColumn3.VList.Add(SUGridVListItem10)
        SUGridColumn3.VList.Add(SUGridVListItem11)
        SUGridColumn3.VList.Add(SUGridVListItem12)
        SUGridColumn3.VList.Add(SUGridVListItem13)
        SUGridColumn3.VList.Add(SUGridVListItem14)
        SUGridColumn3.VList.Add(SUGridVListItem15)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 16
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.Width = 45
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.sgLeftCenter
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Motivo do Fim da Dependência do SIPREV "
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sgLeftCenter
        SUGridColumn4.Length = 36
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sgNone
        SUGridVListItem16.Data = "0"
        SUGridVListItem16.Text = ""
        SUGridVListItem17.Data = "50"
        SUGridVListItem17.Text = "50 - Maioridade"
        SUGridVListItem18.Data = "51"
        SUGridVListItem18.Text = "51 - Óbito"
        SUGridVListItem19.Data = "52"
        SUGridVListItem19.Text = "52 - Separação Judicial"
        SUGridVListItem20.Data = "53"
        SUGridVListItem20.Text = "53 - Divórcio"
        SUGridVListItem21.Data = "54"
        SUGridVListItem21.Text = "54 - Emancipação"
        SUGridVListItem22.Data = "55"
        SUGridVListItem22.Text = "55 - Decisão Judicial"
        SUGridVListItem23.Data = "56"
        SUGridVListItem23.Text = "56 - Cessação de Invalidez"
        SUGridVListItem24.Data = "57"
        SUGridVListItem24.Text = "57 - Independência Econômica"
        SUGridVListItem25.Data = "58"
        SUGridVListItem25.Text = "58 - Revogação da Tutela"
        SUGridVListItem26.Data = "59"
        SUGridVListItem26.Text = "59 - Exclusão Expressa Pelo Servidor"
        SUGridVListItem27.Data = "99"
        SUGridVListItem27.Text = "99 - Outros"
        SUGridColumn4.VList.Add(SUGridVListItem16)
        SUGridColumn4.VList.Add(SUGridVListItem17)
        SUGridColumn4.VList.Add(SUGridVListItem18)
        SUGridColumn4.VList.Add(SUGridVListItem19)
        SUGridColumn4.VList.Add(SUGridVListItem20)
        SUGridColumn4.VList.Add(SUGridVListItem21)
        SUGridColumn4.VList.Add(SUGridVListItem22)
        SUGridColumn4.VList.Add(SUGridVListItem23)
        SUGridColumn4.VList.Add(SUGridVListItem24)
        SUGridColumn4.VList.Add(SUGridVListItem25)
        SUGridColumn4.VList.Add(SUGridVListItem26)
        SUGridColumn4.VList.Add(SUGridVListItem27)
        SUGridColumn4.VListStyle = 17
        SUGridColumn4.VListTranslate = True
        SUGridColumn4.VListType = SUControls.SUGridVListType.sgCodeView
        SUGridColumn4.Width = 39
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        Me.trgFimDependencia.Layouts.Add(SUGridLayout2)
        Me.trgFimDependencia.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertMove
        Me.trgFimDependencia.Location = New System.Drawing.Point(16, 44)
        Me.trgFimDependencia.Name = "trgFimDependencia"
        Me.trgFimDependencia.RemoveEmptyRowOnExit = True
        Me.trgFimDependencia.Size = New System.Drawing.Size(575, 178)
        Me.trgFimDependencia.TabIndex = 0
        Me.trgFimDependencia.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(608, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSiprevMotivoFimRelDependencia
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(608, 250)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgFimDependencia)
        Me.HelpContextID = 581000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(71, 206)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevMotivoFimRelDependencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Motivos do Fim da Relação de Dependência"
        CType(Me.trgFimDependencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgFimDependencia As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
