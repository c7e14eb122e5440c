' Exposes, as a COM-visible global class, the setup and lookup entry points: database and session
' setup, the RPPS unit list and a check on month-end closing. InitDatabase or InitDatabaseGlobal
' fills the shared glb* globals that other classes read, such as the connections used by
' clsGrupoDespesaDAO.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

<System.Runtime.InteropServices.ProgId("CPGeral.clsIAGlobals"),
 VB6Annotation(GlobalClass:=True),
 VB6ObjectAttribute("CPGeral.clsIAGlobals")>
Public Class clsIAGlobals

    ''' <summary>
    ''' Returns what funRetornaUGsRPPS gives, or "8999" when that value has zero length.
    ''' </summary>
    Public Function BuscaUGRRPS() As String

        Dim aux As String

        aux = "8999"
        If VB6Methods.Len6(funRetornaUGsRPPS()) > 0 Then
            aux = funRetornaUGsRPPS()
        End If

        BuscaUGRRPS = aux

    End Function
    ''' <summary>
    ''' Forwards to InitDatabaseGlobal. Under Option Strict Off the Short parSistema converts to
    ''' enumSistema implicitly, so the default 0 also ends up as TORRAVO_CP.
    ''' </summary>
    Function InitDatabase(parINI As String, Optional parConexaoJaCriada As Boolean = False, Optional parSistema As Short = 0, Optional parCarregaParametros As Boolean = True) As Boolean

        InitDatabase = InitDatabaseGlobal(parINI, parConexaoJaCriada, parSistema, parCarregaParametros)
    End Function

    Function InitDatabaseGlobal(parINI As String, Optional parConexaoJaCriada As Boolean = False, Optional parSistema As enumSistema = Nothing, Optional parCarregaParametros As Boolean = True) As Boolean

        ' Returns True at once when the caller says the connection exists or the ODBC connection
        ' global is already set, so later calls skip all setup, including parameter loading.
        If parConexaoJaCriada OrElse glbDatabaseMvtoODBC IsNot Nothing Then
            Return True
        End If

        Call SugInicializaConexaoIntegracao(parINI, parConexaoJaCriada)

        'carrega dados do Cliente
        Call sugCarregaDadosCliente()

        ' A failed setup of glbRotinas raises an error instead of returning False.
        If Not glbRotinas.Inicializa("CPcetil", 5220100, VisualBasic6_Support.App6, VisualBasic6_Support.Forms6, VisualBasic6_Support.Screen6, Nothing, Nothing) Then
            Err.Raise(vbObjectError,,"Não foi possível inicializar as rotinas.")
        End If

        ' Nothing for an enum is 0, so leaving out parSistema selects TORRAVO_CP.
        If parSistema = 0 Then
            parSistema = enumSistema.TORRAVO_CP
        End If

        'Preenche Vetor comum para todo sistema
        If funPreencheNomeSistemaArquitetura(parSistema, True) = False Then
            Return False
        End If

        'Carrega parametros 
        Call supVerificaLicencaUso(False, False)

        glbGenericas.ModoGrafico = True
        glbnmSistema = "IACP"

        If parCarregaParametros Then
            Call sugCarregaParametros()
        Else
            Call SugPreencheParametrosSistema(glbParametroDTO.idFormaContabilizacao)
        End If

        Dim lVersao As Decimal = supRetornaVersao()

        InitDatabaseGlobal = True 'OK
    End Function

    function ExistsUnidadesGestorasQueNaoEstaoEncerradas(parCdUnidadeGestora as Short,pardtMesFinal as Short) as boolean
        dim parMensagemRetorno as String = ""

        ' True means fugEncerramentoMensalPodeEmitirRelatorio refused the report for this unit up
        ' to pardtMesFinal. The message it builds is discarded here, while the overload below
        ' hands it back ByRef.
        return Not fugEncerramentoMensalPodeEmitirRelatorio(parCdUnidadeGestora,pardtMesFinal,true,parMensagemRetorno,False,False)
    End function

    function ExistsUnidadesGestorasQueNaoEstaoEncerradas(parCdUnidadeGestora as Short,pardtMesFinal as Short,ByRef parMensagemRetorno as String) as boolean
        return Not fugEncerramentoMensalPodeEmitirRelatorio(parCdUnidadeGestora,pardtMesFinal,true,parMensagemRetorno,False,False)
    End function

    Function InicializaCaminhoAplicacaoPrincipal(parCaminhoAplicaoPrincipal As String)
        glbCaminhoAplicaoPrincipal = parCaminhoAplicaoPrincipal
    End Function
End Class
