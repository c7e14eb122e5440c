' Shows a modal prompt for the number of installments of an agreement. The caller sets context
' through funMostraTelaParcelaConvenio, which fills the write-only properties and opens the form.
' Activation then shows that context, including a signing date read from CONVENIOINICIAL. Saving
' stores the typed count, which the caller reads once the modal form returns.
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Partial Public Class frmNrParcelaConvenio
    ''' <summary>
    ''' Filled only by the save handler; stays 0 if nothing valid was saved.
    ''' </summary>
    Private glfNrParcelas As Integer
    Dim glfCdConvenio As String = ""
    Dim glfDataAssinatura As String = ""
    Dim glfCodigoUnidadeGestora As String = ""
    Dim glfNumeroEmpenho As String = ""
    Dim glfDtAnoEmpenho As Short
    Dim glfDtAnoConvenio As Short
    Dim glfNrSequencia As Integer
    ''' <summary>
    ''' Starts at 0 on load and becomes True (-1 as Short) after a valid save; QueryUnload uses it
    ''' to decide whether closing is allowed.
    ''' </summary>
    Dim glfStatus As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Status() As Short
        Get
            Status = glfStatus
        End Get
    End Property

    Public WriteOnly Property codigoConvenio() As String
        Set(ByVal Value As String)

            glfCdConvenio = Value

        End Set
    End Property

    Public WriteOnly Property numeroEmpenho() As String
        Set(ByVal Value As String)

            glfNumeroEmpenho = Value

        End Set
    End Property

    Public WriteOnly Property dataAssinaturaConvenio() As String
        Set(ByVal Value As String)

            glfDataAssinatura = Value

        End Set
    End Property

    Public WriteOnly Property CodigoUnidadeGestora() As String
        Set(ByVal Value As String)

            glfCodigoUnidadeGestora = Value

        End Set
    End Property

    Public WriteOnly Property dtAnoEmpenho() As Short
        Set(ByVal Value As Short)

            glfDtAnoEmpenho = Value

        End Set
    End Property

    Public WriteOnly Property dtAnoConvenio() As Short
        Set(ByVal Value As Short)

            glfDtAnoConvenio = Value

        End Set
    End Property

    Public WriteOnly Property nrSequencia() As Integer
        Set(ByVal Value As Integer)

            glfNrSequencia = Value

        End Set
    End Property

    Public ReadOnly Property nrParcelas() As Integer
        Get
            nrParcelas = glfNrParcelas
        End Get
    End Property

    ''' <summary>
    ''' Refills the header fields from the values set before Show, so the properties must be
    ''' assigned before the form is displayed.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        mskCdUnidadeGestora.Text = glfCodigoUnidadeGestora
        mskCdUnidadeGestora.Description = fugBuscaDsUG(glfCodigoUnidadeGestora)
        mskNumeroConveio.Text = glfCdConvenio
        mskdtAssinatura.Text = subBuscaDataAssinatura()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        Me.glfStatus = 0
    End Sub

    Private Sub subConfiguraCampos()
        Call subVoltaCampo(mskNrParcelas)
    End Sub

    ''' <summary>
    ''' Looks up the agreement by unit, agreement year and number; the number's quotes are doubled
    ''' so it fits inside the SQL literal.
    ''' </summary>
    Private Function subBuscaDataAssinatura() As String

        Dim rdst As DAORecordset
        Dim lclSQL As String

        ' CStr(False) makes the fallback the text "False" whenever the branch below does not read
        ' a row.
        Dim lclAchou As String = CStr(False)

        lclSQL = "SELECT dtAssinatura from CONVENIOINICIAL "

        If Not supCreateRecordset(lclSQL & " WHERE " & _
             "cdunidadegestora = " & CStr(Val(glfCodigoUnidadeGestora)) & _
             " AND dtanoConvenioInicial = " & CStr(glfDtAnoConvenio) & _
             " AND nrconvenioInicial =  '" & Replace(glfCdConvenio, "'", "''") & "'", _
             0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.ODBC, _
             2, rdst) Then

            lclAchou = rdst("dtAssinatura").Value
            rdst.Close()
        End If

        subBuscaDataAssinatura = lclAchou
    End Function

    ''' <summary>
    ''' With glfStatus 0, (0 = False) is True, so Cancel is nonzero and closing is refused; after a
    ''' save, -1 = False is False and Cancel becomes 0.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        Cancel = (Me.glfStatus = False)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Val turns the text into a number, so empty or non-numeric input gives 0, e.g. "" -> 0,
        ' "3" -> 3.
        glfNrParcelas = Val(mskNrParcelas.Text)


        ' Counts below 1 are rejected; the cursor is reset before leaving because the hourglass
        ' was set above.
        If glfNrParcelas < 1 Then
            Call supSMsgBox("O campo número da parcela é obrigatório.", 64)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Disabled so a second click cannot save again while the form is closing.
        sbbButtonBar.ButtonEnabled("Grava") = False

        ' Must be set before closing, otherwise QueryUnload would cancel the close.
        glfStatus = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call supFechaForm2(Me)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskNrParcelas.Clear()
    End Sub

    ''' <summary>
    ''' The unit code arrives as Short and is stored as text, then Val turns it back into a number
    ''' inside the lookup query.
    ''' </summary>
    Public Function funMostraTelaParcelaConvenio(ByVal parCdUnidadeGestora As Short, _
            ByVal parCodigoConvenio As String, ByVal parDtAnoConvenio As Short, _
            ByVal parNumeroEmpenho As String, _
            ByVal parDtEmissaoEmpenho As Short, ByVal parProximaSequenciaMovimento As Integer, _
            ByRef parNumeroParcelaConvenio As Short) As Boolean

        Me.Caption = "Parcelas do Convênio"

        Me.CodigoUnidadeGestora = parCdUnidadeGestora
        Me.codigoConvenio = parCodigoConvenio
        Me.dtAnoConvenio = parDtAnoConvenio
        Me.numeroEmpenho = parNumeroEmpenho
        Me.dtAnoEmpenho = parDtEmissaoEmpenho
        Me.nrSequencia = parProximaSequenciaMovimento

        ' Show(1) is modal, so the lines below run only after the form has closed.
        Me.Show(1)

        parNumeroParcelaConvenio = glfNrParcelas

        ' Returns True only for a saved count, e.g. 3 -> True; an unsaved form leaves 0 -> False.
        funMostraTelaParcelaConvenio = parNumeroParcelaConvenio > 0

    End Function
End Class
