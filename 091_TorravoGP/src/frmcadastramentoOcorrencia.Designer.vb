<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmcadastramentoOcorrencia
    Inherits Torravo.GP.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmcadastramentoOcorrencia))
        Dim NewButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim NewButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim NewButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim NewButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskCodigo = New SUControls.SUMask()
        Me.txtDs = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskOcorrencia = New SUControls.SUMask()
        CType(Me.mskCodigo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskOcorrencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskCodigo
        '
        Me.mskCodigo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCodigo.Caption = "Nota:"
        Me.mskCodigo.ConsiderNullAsZero = False
        Me.mskCodigo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigo.Location = New System.Drawing.Point(32, 52)
        Me.mskCodigo.Mask = "###"
        Me.mskCodigo.Name = "mskCodigo"
        Me.mskCodigo.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskCodigo.Size = New System.Drawing.Size(73, 19)
        Me.mskCodigo.TabIndex = 0
        Me.mskCodigo.Text = ""
        '
        'txtDs
        '
        Me.txtDs.ConsiderNullAsZero = False
        Me.txtDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDs.Location = New System.Drawing.Point(132, 80)
        Me.txtDs.MaxLength = 70
        Me.txtDs.Name = "txtDs"
        Me.txtDs.Size = New System.Drawing.Size(417, 19)
        Me.txtDs.TabIndex = 2
        Me.txtDs.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(NewButton7)
        Me.sbbButtonBar.Buttons.Add(NewButton8)
        Me.sbbButtonBar.Buttons.Add(NewButton9)
        Me.sbbButtonBar.Buttons.Add(NewButton10)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(559, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'NewButton7
        '
        NewButton7.AccessKey = "G"
        NewButton7.CausesValidation = True
        NewButton7.Default = True
        NewButton7.Enabled = True
        NewButton7.Name = "sbbButtonBar_B01"
        NewButton7.SeparatorAfter = False
        NewButton7.Tag = ""
        NewButton7.Text = "Grava"
        NewButton7.Visible = True
        '
        'NewButton8
        '
        NewButton8.AccessKey = "E"
        NewButton8.CausesValidation = False
        NewButton8.Default = True
        NewButton8.Enabled = True
        NewButton8.Name = "sbbButtonBar_B02"
        NewButton8.SeparatorAfter = False
        NewButton8.Tag = ""
        NewButton8.Text = "Exclui"
        NewButton8.Visible = True
        '
        'NewButton9
        '
        NewButton9.AccessKey = "I"
        NewButton9.CausesValidation = False
        NewButton9.Default = True
        NewButton9.Enabled = True
        NewButton9.Name = "sbbButtonBar_B03"
        NewButton9.SeparatorAfter = False
        NewButton9.Tag = ""
        NewButton9.Text = "Imprime"
        NewButton9.Visible = True
        '
        'NewButton10
        '
        NewButton10.AccessKey = "L"
        NewButton10.CausesValidation = False
        NewButton10.Default = True
        NewButton10.Enabled = True
        NewButton10.Name = "sbbButtonBar_B04"
        NewButton10.SeparatorAfter = False
        NewButton10.Tag = ""
        NewButton10.Text = "Limpa"
        NewButton10.Visible = True
        '
        'mskOcorrencia
        '
        Me.mskOcorrencia.Caption = "Ocorrência:"
        Me.mskOcorrencia.ConsiderNullAsZero = False
        Me.mskOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskOcorrencia.HelpButton = True
        Me.mskOcorrencia.Location = New System.Drawing.Point(4, 80)
        Me.mskOcorrencia.MaxLength = 4
        Me.mskOcorrencia.Name = "mskOcorrencia"
        Me.mskOcorrencia.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskOcorrencia.Size = New System.Drawing.Size(121, 19)
        Me.mskOcorrencia.TabIndex = 1
        Me.mskOcorrencia.Text = ""
        '
        'frmcadastramentoOcorrencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(559, 108)
        Me.HelpContextID = 413000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(205, 99)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmcadastramentoOcorrencia"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Cadastramento Ocorrência"
        Me.Controls.Add(Me.mskCodigo)
        Me.Controls.Add(Me.txtDs)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskOcorrencia)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskCodigo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskOcorrencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskCodigo As SUControls.SUMask
    Public WithEvents txtDs As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskOcorrencia As SUControls.SUMask
End Class
