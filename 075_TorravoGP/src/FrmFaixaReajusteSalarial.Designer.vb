<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFaixaReajusteSalarial
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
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
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.grdRegistros = New SUControls.SUGrid()
        Me.txtPcReajusteFaixa = New SUControls.SUMask()
        Me.txtVlFaixaSalarial = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1.SuspendLayout()
        CType(Me.grdRegistros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPcReajusteFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlFaixaSalarial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.grdRegistros)
        Me.Frame3D1.Controls.Add(Me.txtPcReajusteFaixa)
        Me.Frame3D1.Controls.Add(Me.txtVlFaixaSalarial)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(39, 50)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(411, 170)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Faixas"
        '
        'grdRegistros
        '
        Me.grdRegistros.AutoRedraw = True
        Me.grdRegistros.FillStyle = 0
        Me.grdRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdRegistros.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = CType(0, Short)
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = CType(0, Short)
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.grdRegistros.Layouts.Add(SUGridLayout1)
        Me.grdRegistros.Location = New System.Drawing.Point(42, 63)
        Me.grdRegistros.Name = "grdRegistros"
        Me.grdRegistros.Size = New System.Drawing.Size(362, 88)
        Me.grdRegistros.TabIndex = 4
        Me.grdRegistros.TabStop = False
        Me.grdRegistros.UserLayout = False
        '
        'txtPcReajusteFaixa
        '
        Me.txtPcReajusteFaixa.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtPcReajusteFaixa.Caption = "Percentual:"
        Me.txtPcReajusteFaixa.ConsiderNullAsZero = False
        Me.txtPcReajusteFaixa.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtPcReajusteFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPcReajusteFaixa.KeyPreview = True
        Me.txtPcReajusteFaixa.Location = New System.Drawing.Point(239, 36)
        Me.txtPcReajusteFaixa.Mask = "###0,000000"
        Me.txtPcReajusteFaixa.Name = "txtPcReajusteFaixa"
        Me.txtPcReajusteFaixa.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtPcReajusteFaixa.Size = New System.Drawing.Size(149, 20)
        Me.txtPcReajusteFaixa.TabIndex = 1
        '
        'txtVlFaixaSalarial
        '
        Me.txtVlFaixaSalarial.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlFaixaSalarial.Caption = "Faixa Salarial Até:"
        Me.txtVlFaixaSalarial.ConsiderNullAsZero = False
        Me.txtVlFaixaSalarial.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlFaixaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlFaixaSalarial.KeyPreview = True
        Me.txtVlFaixaSalarial.Location = New System.Drawing.Point(38, 35)
        Me.txtVlFaixaSalarial.Mask = "#######0,00"
        Me.txtVlFaixaSalarial.Name = "txtVlFaixaSalarial"
        Me.txtVlFaixaSalarial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtVlFaixaSalarial.Size = New System.Drawing.Size(191, 20)
        Me.txtVlFaixaSalarial.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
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
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(486, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'frmFaixaReajusteSalarial
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(486, 227)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.HelpContextID = 99110
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(182, 132)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFaixaReajusteSalarial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Faixa Para Reajuste Salarial"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.grdRegistros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPcReajusteFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlFaixaSalarial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents grdRegistros As SUControls.SUGrid
    Public WithEvents txtPcReajusteFaixa As SUControls.SUMask
    Public WithEvents txtVlFaixaSalarial As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
