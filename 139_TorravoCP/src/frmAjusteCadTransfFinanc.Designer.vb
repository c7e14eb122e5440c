<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAjusteCadTransfFinanc
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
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
        Dim UGAOrigem As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraProgramacaoMensal = New SUControls.SUFrame()
        Me.trgTransferencias = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraProgramacaoMensal.SuspendLayout()
        CType(Me.trgTransferencias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraProgramacaoMensal
        '
        Me.fraProgramacaoMensal.BackColor = System.Drawing.SystemColors.Control
        Me.fraProgramacaoMensal.Controls.Add(Me.trgTransferencias)
        Me.fraProgramacaoMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProgramacaoMensal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProgramacaoMensal.Location = New System.Drawing.Point(10, 34)
        Me.fraProgramacaoMensal.Name = "fraProgramacaoMensal"
        Me.fraProgramacaoMensal.Size = New System.Drawing.Size(1019, 353)
        Me.fraProgramacaoMensal.TabIndex = 2
        Me.fraProgramacaoMensal.TabStop = False
        '
        'trgTransferencias
        '
        Me.trgTransferencias.AutoRedraw = True
        Me.trgTransferencias.BackColor = System.Drawing.Color.White
        Me.trgTransferencias.Editable = True
        Me.trgTransferencias.ExitMode = SUControls.SUGridSelectionExitMode.Row
        Me.trgTransferencias.FillStyle = 0
        Me.trgTransferencias.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTransferencias.Header = "Transferências Financeiras"
        Me.trgTransferencias.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        UGAOrigem.Columns.Add(SUGridColumn1)
        Me.trgTransferencias.Layouts.Add(UGAOrigem)
        Me.trgTransferencias.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgTransferencias.Location = New System.Drawing.Point(8, 16)
        Me.trgTransferencias.Name = "trgTransferencias"
        Me.trgTransferencias.Size = New System.Drawing.Size(998, 316)
        Me.trgTransferencias.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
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
        SUButtonBarButton3.Enabled = False
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1038, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmAjusteCadTransfFinanc
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1038, 395)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraProgramacaoMensal)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(152, 268)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmAjusteCadTransfFinanc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ajuste de Transferência Financeira de UG para Órgão"
        Me.fraProgramacaoMensal.ResumeLayout(False)
        CType(Me.trgTransferencias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraProgramacaoMensal As SUControls.SUFrame
    Public WithEvents trgTransferencias As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
