<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSiprevMotivoInicioRelDependencia
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgFimDependencia = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgFimDependencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgFimDependencia
        '
        Me.trgFimDependencia.AutoRedraw = True
        Me.trgFimDependencia.Editable = True
        Me.trgFimDependencia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFimDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFimDependencia.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.General
        SUGridColumn1.Header = "Motivo do Início da Dependência"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.General
        SUGridColumn1.Length = 20
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.General
        SUGridVListItem1.Data = "0"
        SUGridVListItem1.Text = "Outros"
        SUGridVListItem2.Data = "1"
        SUGridVListItem2.Text = "Nascimento"
        SUGridVListItem3.Data = "2"
        SUGridVListItem3.Text = "Adoção"
        SUGridVListItem4.Data = "3"
        SUGridVListItem4.Text = "Filho Póstumo "
        SUGridVListItem5.Data = "4"
        SUGridVListItem5.Text = "Tutelar do Menor"
        SUGridVListItem6.Data = "5"
        SUGridVListItem6.Text = "Decisão Judicial"
        SUGridVListItem7.Data = "6"
        SUGridVListItem7.Text = "Invalidez"
        SUGridVListItem8.Data = "7"
        SUGridVListItem8.Text = "Casamento"
        SUGridVListItem9.Data = "8"
        SUGridVListItem9.Text = "União Estável"
        SUGridVListItem10.Data = "9"
        SUGridVListItem10.Text = "Dependência Econômica"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VList.Add(SUGridVListItem4)
        SUGridColumn1.VList.Add(SUGridVListItem5)
        SUGridColumn1.VList.Add(SUGridVListItem6)
        SUGridColumn1.VList.Add(SUGridVListItem7)
        SUGridColumn1.VList.Add(SUGridVListItem8)
        SUGridColumn1.VList.Add(SUGridVListItem9)
        SUGridColumn1.VList.Add(SUGridVListItem10)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 16
        SUGridColumn1.VListTranslate = True
        SUGridColumn1.Width = 45
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.General
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Motivo do Início da Dependência do SIPREV "
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.General
        SUGridColumn2.Length = 36
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.General
        SUGridVListItem11.Data = "0"
        SUGridVListItem11.Text = ""
        SUGridVListItem12.Data = "10"
        SUGridVListItem12.Text = "10 - Nascimento"
        SUGridVListItem13.Data = "11"
        SUGridVListItem13.Text = "11 - Invalidez"
        SUGridVListItem14.Data = "12"
        SUGridVListItem14.Text = "12 - Casamento"
        SUGridVListItem15.Data = "13"
        SUGridVListItem15.Text = "13 - União Estável"
        SUGridVListItem16.Data = "14"
        SUGridVListItem16.Text = "14 - Adoção"
        SUGridVListItem17.Data = "15"
        SUGridVListItem17.Text = "15 - Decisão Judicial"
        SUGridVListItem18.Data = "16"
        SUGridVListItem18.Text = "16 - Dependência Econômica"
        SUGridVListItem19.Data = "17"
        SUGridVListItem19.Text = "17 - Filho Póstumo"
        SUGridVListItem20.Data = "18"
        SUGridVListItem20.Text = "18 - Tutela"
        SUGridVListItem21.Data = "19"
        SUGridVListItem21.Text = "19 - Designação Expressa Pelo Servidor"
        SUGridVListItem22.Data = "98"
        SUGridVListItem22.Text = "98 - Outros"
        SUGridColumn2.VList.Add(SUGridVListItem11)
        SUGridColumn2.VList.Add(SUGridVListItem12)
        SUGridColumn2.VList.Add(SUGridVListItem13)
        SUGridColumn2.VList.Add(SUGridVListItem14)
        SUGridColumn2.VList.Add(SUGridVListItem15)
        SUGridColumn2.VList.Add(SUGridVListItem16)
        SUGridColumn2.VList.Add(SUGridVListItem17)
        SUGridColumn2.VList.Add(SUGridVListItem18)
        SUGridColumn2.VList.Add(SUGridVListItem19)
        SUGridColumn2.VList.Add(SUGridVListItem20)
        SUGridColumn2.VList.Add(SUGridVListItem21)
        SUGridColumn2.VList.Add(SUGridVListItem22)
        SUGridColumn2.VListStyle = 17
        SUGridColumn2.VListTranslate = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.Dictionary
        SUGridColumn2.Width = 42
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgFimDependencia.Layouts.Add(SUGridLayout1)
        Me.trgFimDependencia.LineInsertType = SUControls.SUGridLineInsertType.Current
        Me.trgFimDependencia.Location = New System.Drawing.Point(16, 45)
        Me.trgFimDependencia.Name = "trgFimDependencia"
        Me.trgFimDependencia.RemoveEmptyRowOnExit = True
        Me.trgFimDependencia.Size = New System.Drawing.Size(583, 214)
        Me.trgFimDependencia.TabIndex = 0
        Me.trgFimDependencia.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(624, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSiprevMotivoInicioRelDependencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(624, 281)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgFimDependencia)
        Me.HelpContextID = 580000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(71, 206)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevMotivoInicioRelDependencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Motivos do Inicio da Relação de Dependência"
        CType(Me.trgFimDependencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgFimDependencia As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
