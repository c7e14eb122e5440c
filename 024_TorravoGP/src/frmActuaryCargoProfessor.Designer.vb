<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActuaryCargoProfessor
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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HelpContextID = 243004
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.RightJustify
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.CGLong
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HelpContextID = 357301
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HelpContextID = 357302
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 50
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.tgrnrCampo.Location = New System.Drawing.Point(10, 48)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.RemoveEmptyRowOnExit = True
        Me.tgrnrCampo.Size = New System.Drawing.Size(537, 214)
        Me.tgrnrCampo.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(559, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmActuaryCargoProfessor
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(559, 273)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.HelpContextID = 357300
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(88, 84)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmActuaryCargoProfessor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cargo de Professor"
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
