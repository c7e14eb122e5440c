<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSiprevEscolaridade
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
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
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgEscolaridade = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgEscolaridade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgEscolaridade
        '
        Me.trgEscolaridade.AutoRedraw = True
        Me.trgEscolaridade.Editable = True
        Me.trgEscolaridade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEscolaridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEscolaridade.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.Header = "Escolaridade"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.Length = 20
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 30
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Escolaridade SIPREV"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 36
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "0"
        SUGridVListItem1.Text = ""
        SUGridVListItem2.Data = "1"
        SUGridVListItem2.Text = "1 - Analfabeto"
        SUGridVListItem3.Data = "2"
        SUGridVListItem3.Text = "2 - Alfabetizado sem cursos regulares"
        SUGridVListItem4.Data = "3"
        SUGridVListItem4.Text = "3 - Fundamental incompleto"
        SUGridVListItem5.Data = "4"
        SUGridVListItem5.Text = "4 - Fundamental completo"
        SUGridVListItem6.Data = "5"
        SUGridVListItem6.Text = "5 - Médio incompleto"
        SUGridVListItem7.Data = "6"
        SUGridVListItem7.Text = "6 - Médio completo"
        SUGridVListItem8.Data = "7"
        SUGridVListItem8.Text = "7 - Superior incompleto"
        SUGridVListItem9.Data = "8"
        SUGridVListItem9.Text = "8 - Superior completo"
        SUGridVListItem10.Data = "9"
        SUGridVListItem10.Text = "9 - Especialização/Pós-Graduação"
        SUGridVListItem11.Data = "10"
        SUGridVListItem11.Text = "10 - Mestrado"
        SUGridVListItem12.Data = "11"
        SUGridVListItem12.Text = "11 - Doutorado"
        SUGridVListItem13.Data = "90"
        SUGridVListItem13.Text = "90 - Outros"
        SUGridColumn3.VList.Add(SUGridVListItem1)
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VList.Add(SUGridVListItem4)
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VList.Add(SUGridVListItem7)
        SUGridColumn3.VList.Add(SUGridVListItem8)
        SUGridColumn3.VList.Add(SUGridVListItem9)
        SUGridColumn3.VList.Add(SUGridVListItem10)
        SUGridColumn3.VList.Add(SUGridVListItem11)
        SUGridColumn3.VList.Add(SUGridVListItem12)
        SUGridColumn3.VList.Add(SUGridVListItem13)
        SUGridColumn3.VListStyle = 17
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.UserDefined
        SUGridColumn3.Width = 39
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgEscolaridade.Layouts.Add(SUGridLayout1)
        Me.trgEscolaridade.LineInsertType = SUControls.SUGridLineInsertType.Insert
        Me.trgEscolaridade.Location = New System.Drawing.Point(7, 40)
        Me.trgEscolaridade.Name = "trgEscolaridade"
        Me.trgEscolaridade.RemoveEmptyRowOnExit = True
        Me.trgEscolaridade.Size = New System.Drawing.Size(575, 178)
        Me.trgEscolaridade.TabIndex = 0
        Me.trgEscolaridade.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(587, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSiprevEscolaridade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(587, 225)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgEscolaridade)
        Me.HelpContextID = 583000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(71, 206)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevEscolaridade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Escolaridade"
        CType(Me.trgEscolaridade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgEscolaridade As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
