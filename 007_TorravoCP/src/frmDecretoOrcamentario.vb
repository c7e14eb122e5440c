' Windows form for a budget decree, with its layout and form-level state. The form asks for a
' management unit code, a decree number and four quarterly percentages, and offers Imprime,
' Configura and Limpa buttons. The decree number and all four percentage boxes are marked
' Required. Limpa is set not to cause validation. The fields hold recordsets, previous-key
' trackers and running totals at several levels.
Imports VBLibrary
Imports Torravo.FM
Imports Torravo.FM.frmGerenciadorRelatorios

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDecretoOrcamentario
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Management-unit group object, created once per form instance.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' Recordsets for categories, values and organ/unit data, held at form level.
    ''' </summary>
    Dim snpCategoria As DAORecordset
    Dim snpValores As DAORecordset
    Dim snpOrgaoUnidade As DAORecordset
    Dim snpOrgao As DAORecordset

    ''' <summary>
    ''' Query definition for the values recordset.
    ''' </summary>
    Dim qryValores As DAOQueryDef

    ''' <summary>
    ''' Each previous-category tracker is a fixed string of length one, one per category level.
    ''' </summary>
    Dim locCategoriaNivel1Ant As New VB6FixedString(1)
    Dim locCategoriaNivel2Ant As New VB6FixedString(1)
    Dim locCategoriaNivel3Ant As New VB6FixedString(1)
    Dim locOrgao As Short
    Dim locUnidade As Short
    Dim locDepartamento As Short
    Dim locFuncao As Short
    Dim locPrograma As Short
    Dim locSubprograma As Short
    Dim locdsOrgaoUnidade As String = ""

    ''' <summary>
    ''' Accumulators for the budgeted amount and the four quarters at the current level.
    ''' </summary>
    Dim locVlOrcado As Decimal
    Dim locTrimestre1 As Decimal
    Dim locTrimestre2 As Decimal
    Dim locTrimestre3 As Decimal
    Dim locTrimestre4 As Decimal

    ''' <summary>
    ''' One percentage per quarter, matching the four percentage input boxes.
    ''' </summary>
    Dim locPercentual1 As Decimal
    Dim locPercentual2 As Decimal
    Dim locPercentual3 As Decimal
    Dim locPercentual4 As Decimal


    ''' <summary>
    ''' The same budget and quarter totals are kept separately for the sub-level, the organ and the
    ''' grand total.
    ''' </summary>
    Dim locVlOrcadoSubNivel As Decimal
    Dim locTrimestre1SubNivel As Decimal
    Dim locTrimestre2SubNivel As Decimal
    Dim locTrimestre3SubNivel As Decimal
    Dim locTrimestre4SubNivel As Decimal

    Dim locVlOrcadoOrgao As Decimal
    Dim locTrimestre1Orgao As Decimal
    Dim locTrimestre2Orgao As Decimal
    Dim locTrimestre3Orgao As Decimal
    Dim locTrimestre4Orgao As Decimal

    Dim locTGeralVlOrcado As Decimal
    Dim locTGeralTrimestre1 As Decimal
    Dim locTGeralTrimestre2 As Decimal
    Dim locTGeralTrimestre3 As Decimal
    Dim locTGeralTrimestre4 As Decimal

    Dim locLinha As String = ""

    Dim locCategoriaPrincipal As String = ""
    Dim locExercicio As String = ""
    ''' <summary>
    ''' Previous key, kept so a change of key can be detected between rows.
    ''' </summary>
    Dim locChaveAnterior As String = ""
    Dim locQuebrouProgramaTrabalho As Short
    Dim locTemSubNiveis As Short
    Dim locSnapShotValoresAberto As Short
    Dim locCategoriaValores As String = ""

    Dim locImprimeDespesa As Short
    Dim locDescricaoProjAtiv As String = ""

    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' InitializeComponents wraps the designer setup in the ObjectIsInitializing flag, which is
    ''' true only while controls are being built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
        'Add any initialization after the InitializeComponent() call

    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The Finally block makes sure the base class is disposed even if disposing the component
        ' container throws.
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDecretoOrcamentario))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D3 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.Frame3D2 = New SUControls.SUFrame
        Me.txtNrDecreto = New SUControls.SUMask
        Me.Label1 = New SUControls.SULabel
        Me.Frame3D1 = New SUControls.SUFrame
        Me.txtTrimestre1 = New SUControls.SUMask
        Me.txtTrimestre2 = New SUControls.SUMask
        Me.txtTrimestre3 = New SUControls.SUMask
        Me.txtTrimestre4 = New SUControls.SUMask
        Me.Label2 = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.Label4 = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.txtNrDecreto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.txtTrimestre1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTrimestre2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTrimestre3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTrimestre4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskcdUG)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(413, 53)
        Me.Frame3D3.TabIndex = 0
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.SUHAndVScroll
        Me.mskcdUG.Size = New System.Drawing.Size(392, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.txtNrDecreto)
        Me.Frame3D2.Controls.Add(Me.Label1)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 103)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(413, 49)
        Me.Frame3D2.TabIndex = 2
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Decreto Orçamentário"
        '
        'txtNrDecreto
        '
        Me.txtNrDecreto.ConsiderNullAsZero = False
        Me.txtNrDecreto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDecreto.KeyPreview = True
        Me.txtNrDecreto.Location = New System.Drawing.Point(52, 20)
        Me.txtNrDecreto.MaxLength = 8
        Me.txtNrDecreto.Name = "txtNrDecreto"
        Me.txtNrDecreto.Required = True
        Me.txtNrDecreto.Size = New System.Drawing.Size(77, 20)
        Me.txtNrDecreto.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 17)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Número:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.txtTrimestre1)
        Me.Frame3D1.Controls.Add(Me.txtTrimestre2)
        Me.Frame3D1.Controls.Add(Me.txtTrimestre3)
        Me.Frame3D1.Controls.Add(Me.txtTrimestre4)
        Me.Frame3D1.Controls.Add(Me.Label2)
        Me.Frame3D1.Controls.Add(Me.Label3)
        Me.Frame3D1.Controls.Add(Me.Label4)
        Me.Frame3D1.Controls.Add(Me.Label5)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 159)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(413, 49)
        Me.Frame3D1.TabIndex = 3
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Percentual por Trimestre"
        '
        'txtTrimestre1
        '
        Me.txtTrimestre1.Alignment = SUControls.SUMaskAlignment.SULeft
        Me.txtTrimestre1.ConsiderNullAsZero = False
        Me.txtTrimestre1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTrimestre1.KeyPreview = True
        Me.txtTrimestre1.Location = New System.Drawing.Point(28, 20)
        Me.txtTrimestre1.MaxLength = 20
        Me.txtTrimestre1.Name = "txtTrimestre1"
        Me.txtTrimestre1.Required = True
        Me.txtTrimestre1.Size = New System.Drawing.Size(53, 20)
        Me.txtTrimestre1.TabIndex = 3
        Me.txtTrimestre1.Tag = "N 3,2"
        '
        'txtTrimestre2
        '
        Me.txtTrimestre2.Alignment = SUControls.SUMaskAlignment.SULeft
        Me.txtTrimestre2.ConsiderNullAsZero = False
        Me.txtTrimestre2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTrimestre2.KeyPreview = True
        Me.txtTrimestre2.Location = New System.Drawing.Point(120, 20)
        Me.txtTrimestre2.MaxLength = 20
        Me.txtTrimestre2.Name = "txtTrimestre2"
        Me.txtTrimestre2.Required = True
        Me.txtTrimestre2.Size = New System.Drawing.Size(53, 20)
        Me.txtTrimestre2.TabIndex = 4
        Me.txtTrimestre2.Tag = "N 3,2"
        '
        'txtTrimestre3
        '
        Me.txtTrimestre3.Alignment = SUControls.SUMaskAlignment.SULeft
        Me.txtTrimestre3.ConsiderNullAsZero = False
        Me.txtTrimestre3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTrimestre3.KeyPreview = True
        Me.txtTrimestre3.Location = New System.Drawing.Point(216, 20)
        Me.txtTrimestre3.MaxLength = 20
        Me.txtTrimestre3.Name = "txtTrimestre3"
        Me.txtTrimestre3.Required = True
        Me.txtTrimestre3.Size = New System.Drawing.Size(53, 20)
        Me.txtTrimestre3.TabIndex = 5
        Me.txtTrimestre3.Tag = "N 3,2"
        '
        'txtTrimestre4
        '
        Me.txtTrimestre4.Alignment = SUControls.SUMaskAlignment.SULeft
        Me.txtTrimestre4.ConsiderNullAsZero = False
        Me.txtTrimestre4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTrimestre4.KeyPreview = True
        Me.txtTrimestre4.Location = New System.Drawing.Point(312, 20)
        Me.txtTrimestre4.MaxLength = 20
        Me.txtTrimestre4.Name = "txtTrimestre4"
        Me.txtTrimestre4.Required = True
        Me.txtTrimestre4.Size = New System.Drawing.Size(53, 20)
        Me.txtTrimestre4.TabIndex = 6
        Me.txtTrimestre4.Tag = "N 3,2"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 17)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "1º  "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(100, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 17)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "2º  "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(196, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 17)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "3º  "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(292, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 17)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "4º  "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(430, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'frmDecretoOrcamentario
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(430, 213)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(387, 149)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDecretoOrcamentario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Decreto Orçamentário"
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.txtNrDecreto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.txtTrimestre1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTrimestre2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTrimestre3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTrimestre4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' These are declared WithEvents so handlers can attach to them with Handles clauses.
    ''' </summary>
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents txtNrDecreto As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents txtTrimestre1 As SUControls.SUMask
    Public WithEvents txtTrimestre2 As SUControls.SUMask
    Public WithEvents txtTrimestre3 As SUControls.SUMask
    Public WithEvents txtTrimestre4 As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
