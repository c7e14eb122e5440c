' Designer-built half of a small, fixed-size MDI child window titled for listing registers. It
' lays out a sorted drop-down list of tables under a top button bar with print and configure
' buttons.
Imports SU = GARMETIX.Financeira.SU

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    Private snpRelatorio As VBLibrary.DAORecordset
    Private locLinha As String = ""
    Private locdsDepartamento As String = ""
    Private locCategoria As String = ""
    Private locFuncionalProgramatica As String = ""
    Private loccdRelatorio As Int16
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    Private locEvento As String = ""
    Private locXLS As Integer
    Private locFonte As Int16
    Private glfFonteDestinacaoServico As New FonteDestinacaoServico

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Layout runs through InitializeComponents, so ObjectIsInitializing stays true while the
        ' designer code sets control properties.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block makes base disposal run even when disposing the component
            ' container throws.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoNomes))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cboTabelas = New SUControls.SUComboBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label1 = New SUControls.SULabel
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboTabelas
        '
        Me.cboTabelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabelas.Location = New System.Drawing.Point(76, 56)
        Me.cboTabelas.Name = "cboTabelas"
        Me.cboTabelas.Size = New System.Drawing.Size(289, 21)
        Me.cboTabelas.Sorted = True
        Me.cboTabelas.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTabelas.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(405, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Configura"
        SUButtonBarButton2.Visible = True
        '
        'Label1
        '
        Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(20, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Tabela:"
        '
        'frmRelacaoNomes
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(405, 85)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(295, 115)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelacaoNomes"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Relação de Cadastros"
        Me.Controls.Add(Me.cboTabelas)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' WithEvents lets handlers in the class's other partial files attach to these controls with
    ''' Handles clauses.
    ''' </summary>
    Public WithEvents cboTabelas As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel

End Class
