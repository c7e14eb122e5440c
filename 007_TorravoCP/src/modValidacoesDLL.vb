''' <summary>
''' Hands the host's database connections to this library's globals and starts its parameter load.
''' fugInicializaParametrosDLL first checks the release, then copies each connection into its
''' matching glb…ODBC global, and finally returns the result of objIAGlobals.InitDatabaseGlobal.
''' MovimentoDTO is a plain holder of public movement fields with no behaviour.
''' </summary>
Public Module modValidacoesDLL
    Public Function fugInicializaParametrosDLL(parReleaseSistema As Double, parCaminhoINI As String, parSistema As enumSistema, objIAGlobals As clsIAGlobals,
                                               parDataBaseCP As VBLibrary.DAODatabase, parDataBaseST As VBLibrary.DAODatabase, parDataBaseOR As VBLibrary.DAODatabase,
                                               parDataBaseTC As VBLibrary.DAODatabase, parDataBaseMvto As VBLibrary.DAODatabase,
                                               parDataBasePA As VBLibrary.DAODatabase,
                                               Optional parDataBaseIA As VBLibrary.DAODatabase = Nothing,
                                               Optional parValidaCompatibilidadeRelease As Boolean = Verdadeiro,
                                               Optional parCarregaParametros As Boolean = Verdadeiro,
                                               Optional parConexaoJaCriada As Boolean = Verdadeiro) As Boolean

        ' With release validation on, a release number that differs from parReleaseSistema returns
        ' False before any global is assigned, so the connections already held stay in place.
        If parValidaCompatibilidadeRelease = Verdadeiro AndAlso Val(fugRetornaNumeroRelease()) <> parReleaseSistema Then
            Return Falso
        End If

        glbDataBaseCPODBC = parDataBaseCP
        glbDataBaseSTODBC = parDataBaseST
        glbDataBaseORODBC = parDataBaseOR
        glbDataBaseTCODBC = parDataBaseTC
        glbDatabaseMvtoODBC = parDataBaseMvto
        glbDataBasePAODBC = parDataBasePA

        ' The IA connection is optional; when it is Nothing, glbDataBaseIAODBC keeps whatever it
        ' held before.
        If Not (parDataBaseIA Is Nothing) Then
            glbDataBaseIAODBC = parDataBaseIA
        End If

        fugInicializaParametrosDLL = objIAGlobals.InitDatabaseGlobal(parCaminhoINI, parConexaoJaCriada, parSistema,
                                                                     parCarregaParametros)

    End Function
End Module

Public Class MovimentoDTO
    Public dtMovimento As Date
    Public dtDocumento As Date
    Public nrDocumentoPagto As Integer
    Public nrArtigoCaixa As Short
    Public cdHistoricoSistema As Integer
End Class
