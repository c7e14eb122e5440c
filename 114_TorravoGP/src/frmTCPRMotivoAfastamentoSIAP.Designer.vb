Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCPRMotivoAfastamentoSIAP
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
    'Não o modifique usando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.FraDesligamentos = New SUControls.SUFrame
        Me.trgDesligamentos = New SUControls.SUGrid
        Me.FraAfastamentos = New SUControls.SUFrame
        Me.trgAfastamentos = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.FraDesligamentos.SuspendLayout()
        CType(Me.trgDesligamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraAfastamentos.SuspendLayout()
        CType(Me.trgAfastamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FraDesligamentos
        '
        Me.FraDesligamentos.BackColor = System.Drawing.SystemColors.Control
        Me.FraDesligamentos.Controls.Add(Me.trgDesligamentos)
        Me.FraDesligamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraDesligamentos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraDesligamentos.Location = New System.Drawing.Point(8, 264)
        Me.FraDesligamentos.Name = "FraDesligamentos"
        Me.FraDesligamentos.Size = New System.Drawing.Size(521, 217)
        Me.FraDesligamentos.TabIndex = 3
        Me.FraDesligamentos.TabStop = False
        Me.FraDesligamentos.Text = "Desligamentos"
        '
        'trgDesligamentos
        '
        Me.trgDesligamentos.AutoRedraw = True
        Me.trgDesligamentos.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDesligamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDesligamentos.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.seNone
        SUGridColumn1.VListStyle = CType(0, Short)
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgDesligamentos.Layouts.Add(SUGridLayout1)
        Me.trgDesligamentos.Location = New System.Drawing.Point(8, 16)
        Me.trgDesligamentos.MarqueeStyle = SUControls.SUGridMarqueeStyle.heBoundBox
        Me.trgDesligamentos.Name = "trgDesligamentos"
        Me.trgDesligamentos.Size = New System.Drawing.Size(505, 196)
        Me.trgDesligamentos.TabIndex = 4
        Me.trgDesligamentos.UserLayout = False
        '
        'FraAfastamentos
        '
        Me.FraAfastamentos.BackColor = System.Drawing.SystemColors.Control
        Me.FraAfastamentos.Controls.Add(Me.trgAfastamentos)
        Me.FraAfastamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraAfastamentos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraAfastamentos.Location = New System.Drawing.Point(8, 40)
        Me.FraAfastamentos.Name = "FraAfastamentos"
        Me.FraAfastamentos.Size = New System.Drawing.Size(521, 217)
        Me.FraAfastamentos.TabIndex = 1
        Me.FraAfastamentos.TabStop = False
        Me.FraAfastamentos.Text = "Afastamentos"
        '
        'trgAfastamentos
        '
        Me.trgAfastamentos.AutoRedraw = True
        Me.trgAfastamentos.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAfastamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAfastamentos.KeyPreview = True
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.seNone
        SUGridColumn2.VListStyle = CType(0, Short)
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        Me.trgAfastamentos.Layouts.Add(SUGridLayout2)
        Me.trgAfastamentos.Location = New System.Drawing.Point(8, 16)
        Me.trgAfastamentos.MarqueeStyle = SUControls.SUGridMarqueeStyle.heBoundBox
        Me.trgAfastamentos.Name = "trgAfastamentos"
        Me.trgAfastamentos.Size = New System.Drawing.Size(505, 196)
        Me.trgAfastamentos.TabIndex = 2
        Me.trgAfastamentos.UserLayout = False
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
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(535, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmTCPRMotivoAfastamentoSIAP
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(535, 488)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.FraDesligamentos)
        Me.Controls.Add(Me.FraAfastamentos)
        Me.HelpContextID = 932000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(362, 210)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCPRMotivoAfastamentoSIAP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização de Afastamentos e Desligamentos"
        Me.FraDesligamentos.ResumeLayout(False)
        CType(Me.trgDesligamentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraAfastamentos.ResumeLayout(False)
        CType(Me.trgAfastamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FraDesligamentos As SUControls.SUFrame
    Public WithEvents trgDesligamentos As SUControls.SUGrid
    Public WithEvents FraAfastamentos As SUControls.SUFrame
    Public WithEvents trgAfastamentos As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
