' A form with the caption "Modelo 1.1 - Execução Orcamentária por Poder" that takes a starting and
' ending month and offers Imprime, Configura and Limpa buttons. Form_Load reads the institution
' type and the chamber's expense and revenue entity codes into form fields. It then sets a Tag
' marker, and Form_Paint reads that marker to clear the form once. cmdConfigura copies the form's
' report code and titles into shared globals before opening the configuration dialog.
' ImprimeCabecalho prints the three heading lines of a 200-column report.
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Enums
Imports VBLibrary.DAORecordsetConstants
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmExecucaoOrcamentariaPoderLRFSP
  Inherits SUControls.SUForm

  <System.Diagnostics.DebuggerNonUserCode()>
  Public Sub New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

  'Descartar substituições de formulário para limpar a lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' MyBase.Dispose is in the Finally block, so the base form is still disposed if disposing the
    ' component container throws.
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
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExecucaoOrcamentariaPoderLRFSP))
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.Frame3D1 = New SUControls.SUFrame()
    Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
    Me.mskDtMesFinal = New SUControls.SUMask()
    Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
    Me.mskDtMesInicial = New SUControls.SUMask()
    Me.lblDsMesFinal = New SUControls.SULabel()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.Label1 = New SUControls.SULabel()
    Me.Frame3D1.SuspendLayout()
    CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout()
    Me.SuspendLayout()
    '
    'Frame3D1
    '
    Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame3D1.Location = New System.Drawing.Point(8, 40)
    Me.Frame3D1.Name = "Frame3D1"
    Me.Frame3D1.Size = New System.Drawing.Size(417, 73)
    Me.Frame3D1.TabIndex = 6
    Me.Frame3D1.Text = "Período"
    '
    'SpndtMesFinal
    '
    Me.SpndtMesFinal.Enabled = True
    Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SpndtMesFinal.Location = New System.Drawing.Point(91, 44)
    Me.SpndtMesFinal.Name = "SpndtMesFinal"
    Me.SpndtMesFinal.Size = New System.Drawing.Size(17, 19)
    Me.SpndtMesFinal.TabIndex = 2
    Me.SpndtMesFinal.TabStop = False
    '
    'mskDtMesFinal
    '
    Me.mskDtMesFinal.Alignment = SUControls.SUMaskAlignment.Esquerda
    Me.mskDtMesFinal.Caption = "Mês Final:"
    Me.mskDtMesFinal.ConsiderNullAsZero = False
    Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.Integer
    Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtMesFinal.Location = New System.Drawing.Point(13, 44)
    Me.mskDtMesFinal.Mask = "##"
    Me.mskDtMesFinal.MaxLength = 2
    Me.mskDtMesFinal.Name = "mskDtMesFinal"
    Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.Nenhum
    Me.mskDtMesFinal.Size = New System.Drawing.Size(77, 19)
    Me.mskDtMesFinal.TabIndex = 7
    Me.mskDtMesFinal.Text = ""
    '
    'SpndtMesInicial
    '
    Me.SpndtMesInicial.Enabled = True
    Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SpndtMesInicial.Location = New System.Drawing.Point(91, 20)
    Me.SpndtMesInicial.Name = "SpndtMesInicial"
    Me.SpndtMesInicial.Size = New System.Drawing.Size(17, 19)
    Me.SpndtMesInicial.TabIndex = 3
    Me.SpndtMesInicial.TabStop = False
    '
    'mskDtMesInicial
    '
    Me.mskDtMesInicial.Alignment = SUControls.SUMaskAlignment.Esquerda
    Me.mskDtMesInicial.Caption = "Mês Inicial:"
    Me.mskDtMesInicial.ConsiderNullAsZero = False
    Me.mskDtMesInicial.DataType = SUControls.SUMaskDataType.Integer
    Me.mskDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtMesInicial.Location = New System.Drawing.Point(5, 21)
    Me.mskDtMesInicial.Mask = "##"
    Me.mskDtMesInicial.MaxLength = 2
    Me.mskDtMesInicial.Name = "mskDtMesInicial"
    Me.mskDtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.Nenhum
    Me.mskDtMesInicial.Size = New System.Drawing.Size(85, 19)
    Me.mskDtMesInicial.TabIndex = 6
    Me.mskDtMesInicial.Text = ""
    '
    'lblDsMesFinal
    '
    Me.lblDsMesFinal.AutoSize = False
    Me.lblDsMesFinal.BackColor = VBLibrary.VB6Support.FromOleColor6(CType(16744703, Long))
    Me.lblDsMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDsMesFinal.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDsMesFinal.Location = New System.Drawing.Point(112, 48)
    Me.lblDsMesFinal.Name = "lblDsMesFinal"
    Me.lblDsMesFinal.Size = New System.Drawing.Size(292, 13)
    Me.lblDsMesFinal.TabIndex = 4
    '
    'sbbButtonBar
    '
    Me.CancelButton = Me.sbbButtonBar
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.ALIGN_TOP
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.CausesValidation = False
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(434, 39)
    Me.sbbButtonBar.TabIndex = 0
    '
    'SUButtonBarButton1
    '
    SUButtonBarButton1.AccessKey = "I"
    SUButtonBarButton1.CausesValidation = True
    SUButtonBarButton1.[Default] = True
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
    SUButtonBarButton2.[Default] = False
    SUButtonBarButton2.Enabled = True
    SUButtonBarButton2.Name = "sbbButtonBar_B02"
    SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
    SUButtonBarButton2.SeparatorAfter = False
    SUButtonBarButton2.Tag = ""
    SUButtonBarButton2.Text = "Configura"
    SUButtonBarButton2.Visible = True
    '
    'SUButtonBarButton3
    '
    SUButtonBarButton3.AccessKey = "L"
    SUButtonBarButton3.CausesValidation = False
    SUButtonBarButton3.[Default] = True
    SUButtonBarButton3.Enabled = True
    SUButtonBarButton3.Name = "sbbButtonBar_B03"
    SUButtonBarButton3.SeparatorAfter = False
    SUButtonBarButton3.Tag = ""
    SUButtonBarButton3.Text = "Limpa"
    SUButtonBarButton3.Visible = True
    '
    'Label1
    '
    Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
    Me.Label1.AutoSize = False
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(0, 11)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(81, 13)
    Me.Label1.TabIndex = 5
    Me.Label1.Text = "Mês Inicial:"
    '
    'frmExecucaoOrcamentariaPoderLRFSP
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(434, 122)
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(37, 88)
    Me.MDIChild = True
    Me.MaxButton = False
    Me.Name = "frmExecucaoOrcamentariaPoderLRFSP"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Modelo 1.1 - Execução Orcamentária por Poder"
    Me.Controls.Add(Me.Frame3D1)
    Me.Frame3D1.Controls.Add(Me.SpndtMesFinal)
    Me.Frame3D1.Controls.Add(Me.mskDtMesFinal)
    Me.Frame3D1.Controls.Add(Me.SpndtMesInicial)
    Me.Frame3D1.Controls.Add(Me.mskDtMesInicial)
    Me.Frame3D1.Controls.Add(Me.lblDsMesFinal)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.Label1)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    Me.Frame3D1.ResumeLayout(False)
    CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.sbbButtonBar.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub


  Public WithEvents Frame3D1 As SUControls.SUFrame
  Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
  Public WithEvents mskDtMesFinal As SUControls.SUMask
  Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
  Public WithEvents mskDtMesInicial As SUControls.SUMask
  Public WithEvents lblDsMesFinal As SUControls.SULabel
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents Label1 As SUControls.SULabel

  ''' <summary>
  ''' Recordsets held for the form's lifetime; of these, only snpEntidade is opened and closed in
  ''' the code here.
  ''' </summary>
  Dim snpReceita As DAORecordset
  Dim snpDespesa As DAORecordset
  Dim snpReceitaInd As DAORecordset
  Dim snpDespesaInd As DAORecordset
  Dim snpDespesaCamara As DAORecordset
  Dim snpReceitaCamara As DAORecordset
  Dim snpEntidade As DAORecordset
  Dim snpReceitaIndEntidade As DAORecordset
  Dim snpDespesaIndEntidade As DAORecordset

  Dim locCdOrgaoCamaraDespesa As Short
  Dim locCdOrgaoCamaraReceita As Short
  Dim locidTipoInstituicao As Short
  Dim locReceitaInd As Short
  Dim locDespesaInd As Short
  Dim locReceitaIndEntidade As Short
  Dim locDespesaIndEntidade As Short
  Dim locGeraHTML As Short
  Dim locMesExtenso As New VB6FixedString(9)
  Dim locExercicio As New VB6FixedString(30)
  Dim locBimestre As Short
  Dim locLinha As String = ""

  Dim loccdRelatorio As Short
  Dim locdsTitulo1 As String = ""
  Dim locdsTitulo2 As String = ""
  Dim locDsTitulo3 As String = ""
  Dim locnmImpressoraPadrao As String = ""


  ''' <summary>
  ''' Fills the shared report globals from this form's fields, then opens the configuration dialog
  ''' modally over them.
  ''' </summary>
  Private Sub cmdConfigura_Click()

    ' Clears any report globals left by a previous report before this form's values are written.
    Call supLimpaVariaveisRelatorio()

    glbcdRelatorio = loccdRelatorio

    glbdsTitulo1.Value = locdsTitulo1
    glbnrTitulo1 = 88
    glbdsTitulo2.Value = locdsTitulo2
    glbnrTitulo2 = 88
    glbdsTitulo3.Value = locDsTitulo3
    glbnrTitulo3 = 88

    Call supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)

    ' Returns focus to the starting month field once the modal dialog closes.
    Call supVoltaCampo(mskDtMesInicial)

    Exit Sub

  End Sub

  Private Sub cmdGeraHTML_Click()

  End Sub

  ''' <summary>
  ''' The expense code comes from the current exercise's chamber body. The revenue code comes from
  ''' the first EntidadeLRF row with idTipoInstituicao 2.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load

    Call subPoeHelpContexIdObjetos(Me)

    Call supAtribuiPermissaoBotoes(Me)

    Call supCentralizaForm(Me)

    Call supTornaLabelTransparente(Me)

    locidTipoInstituicao = glbParametroDTO.idTipoInstituicao

    Dim clsOrgaoCamara As New clsOrgaoCamaraExercicio

    locCdOrgaoCamaraDespesa = clsOrgaoCamara.ObterCodigoOrgaoCamara(glbExercicio)

    glbSQL = "SELECT * FROM EntidadeLRF WHERE idTipoInstituicao = 2 "

    ' The revenue code, the HTML flag and the clear marker are set only when this test on the
    ' recordset call's result passes; otherwise they keep their defaults.
    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.MICROSOFT_ACCESS, glbPlataforma, snpEntidade)) = 0 Then

      If Not snpEntidade.EOF Then
        locCdOrgaoCamaraReceita = snpEntidade("cdEntidade").Value
      Else
        ' If no entity row matches, 2 is used as the chamber revenue code.
        locCdOrgaoCamaraReceita = 2
      End If

      Call snpEntidade.Close()

      locGeraHTML = 0

      ' Clearing is deferred to the first Paint so that it runs after the controls exist on
      ' screen.
      Me.Tag = "#LIMPAR#"

    End If

  End Sub


  Private Sub Form_Paint() Handles MyBase.Paint

    ' Tag is reset before clearing, so later repaints do not wipe what the user has typed.
    If Me.Tag = "#LIMPAR#" Then

      Me.Tag = ""

      Call supLimpaForm(Me)

      Me.KeyPreview = True

    End If

  End Sub

  ''' <summary>
  ''' Prints three column-heading lines in order: the Receitas/Despesas/Resultados groups, then the
  ''' Empenhada/Liquidada/Acumulado(3) captions, then the Bimestre/Acumulado labels.
  ''' </summary>
  Private Sub ImprimeCabecalho()

    ' Each line starts from a new 200-space buffer, so no text carries over from the previous
    ' line.
    locLinha = String6(200, " ")
    Call supMontaLinha(locLinha, "                                          --------------- Receitas --------------  ----------------------------------- Despesas -----------------------------------  ----------- Resultados ------------", 200, "E", 1)
    Call supImprimeLinha(locLinha, "")

    locLinha = String6(200, " ")
    Call supMontaLinha(locLinha, "  PODERES/ORGÃOS                                                                   -------------- Empenhada --------------  -------------- Liquidada --------------          Acumulado(3)          % =  ", 200, "E", 1)
    Call supImprimeLinha(locLinha, "")

    locLinha = String6(200, " ")
    Call supMontaLinha(locLinha, "                                                     Bimestre        Acumulado(1)             Bimestre        Acumulado(2)             Bimestre           Acumulado               = (1-2)  (3)/Total(1) ", 200, "E", 1)
    Call supImprimeLinha(locLinha, "")

  End Sub

End Class
