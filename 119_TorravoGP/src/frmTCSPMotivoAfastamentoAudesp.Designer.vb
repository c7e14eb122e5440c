<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPMotivoAfastamentoAudesp
    Inherits frmBase

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.FraDesligamentos = New SUControls.SUFrame()
        Me.trgDesligamentos = New SUControls.SUGrid()
        Me.FraAfastamentos = New SUControls.SUFrame()
        Me.trgAfastamentos = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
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
        Me.trgDesligamentos.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgDesligamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDesligamentos.KeyPreview = True
        SUGridColumn3.Editable = True
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn3.VListStyle = CType(0, Short)
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn3)
        Me.trgDesligamentos.Layouts.Add(SUGridLayout3)
        Me.trgDesligamentos.Location = New System.Drawing.Point(8, 16)
        Me.trgDesligamentos.MarqueeStyle = CType(5, SUControls.SUGridMarqueeStyle)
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
        Me.trgAfastamentos.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgAfastamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAfastamentos.KeyPreview = True
        SUGridColumn4.Editable = True
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn4.VListStyle = CType(0, Short)
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn4)
        Me.trgAfastamentos.Layouts.Add(SUGridLayout4)
        Me.trgAfastamentos.Location = New System.Drawing.Point(8, 16)
        Me.trgAfastamentos.MarqueeStyle = CType(5, SUControls.SUGridMarqueeStyle)
        Me.trgAfastamentos.Name = "trgAfastamentos"
        Me.trgAfastamentos.Size = New System.Drawing.Size(505, 196)
        Me.trgAfastamentos.TabIndex = 2
        Me.trgAfastamentos.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(535, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmTCSPMotivoAfastamentoAudesp
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(535, 488)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.FraDesligamentos)
        Me.Controls.Add(Me.FraAfastamentos)
        Me.HelpContextID = 531000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(362, 210)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPMotivoAfastamentoAudesp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Situação Histórico da Lotação"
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
#End Region
End Class
