Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSigfisCargoFiscais
    Inherits frmBase

#Region " Auto Gerado "

    'Form reescreva Dispose para limpar a lista de componentes.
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
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tgrCargoResponsaveis = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.tgrCargoResponsaveis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tgrCargoResponsaveis
        '
        Me.tgrCargoResponsaveis.AutoRedraw = True
        Me.tgrCargoResponsaveis.Editable = True
        Me.tgrCargoResponsaveis.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrCargoResponsaveis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrCargoResponsaveis.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Central
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SuGridColumn1.Editable = True
        SuGridColumn1.Field = "cdVerba"
        SuGridColumn1.Header = "Cargo"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sgsNone
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "A"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Field = "dsVerba"
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgsNone
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "A"
        SuGridVListItem5.Data = "S"
        SuGridVListItem5.Text = "S"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VList.Add(SuGridVListItem5)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 52
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.tgrCargoResponsaveis.Layouts.Add(SuGridLayout1)
        Me.tgrCargoResponsaveis.LineInsertType = SUControls.SUGridLineInsertType.sglInsertAfterFocus
        Me.tgrCargoResponsaveis.Location = New System.Drawing.Point(8, 44)
        Me.tgrCargoResponsaveis.Name = "tgrCargoResponsaveis"
        Me.tgrCargoResponsaveis.RemoveEmptyRowOnExit = True
        Me.tgrCargoResponsaveis.Size = New System.Drawing.Size(449, 196)
        Me.tgrCargoResponsaveis.TabIndex = 0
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
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(462, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmsigfisCargoFiscais
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(462, 245)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrCargoResponsaveis)
        Me.HelpContextID = 231001
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(102, 131)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmsigfisCargoFiscais"
        Me.StartPosition = Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cargo dos Fiscais de Renda"
        CType(Me.tgrCargoResponsaveis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Código VB Migrado "

    Public WithEvents tgrCargoResponsaveis As SUControls.SUGrid

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

#End Region

End Class
