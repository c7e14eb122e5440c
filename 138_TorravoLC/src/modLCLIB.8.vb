' Two helpers for screens that handle users and procurement processes. funProcuraNmUsuario returns
' the current user's name: it uses glbnmUsuario when that global is filled, and otherwise queries
' the USUARIO table by glbCdUsuario through supCreateRecordset with the shared connection globals.
' funDescricaoCampoProcesso turns a process column name into the Portuguese label shown to users.
' Each function returns an empty string when it finds nothing, and each shows any exception in a
' message box instead of passing it to the caller.
Imports System.Windows.Forms
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports System.Xml.Serialization
Imports Torravo

Partial Public Module modLCLIB

    ''' <summary>
    ''' Returns the user's name, or "" when the lookup cannot run or finds no row. Callers therefore
    ''' have to handle an empty name as well as a filled one.
    ''' </summary>
    Public Function funProcuraNmUsuario() As String
        'Objetivo: Procurar o CdUsuario na tabela USUARIO e retornar o NmUsuario
        Dim vlrdtbNmUsuario As DAORecordset

        Try
            'Inicializando variaveis
            funProcuraNmUsuario = ""

            ' The database is read only when the global name is empty, so a name already held in
            ' glbnmUsuario is returned without any query.
            If glbnmUsuario = "" Then
                'Trazendo o nome do Usuario
                glbSQL = "SELECT NmUsuario FROM USUARIO WHERE CdUsuario = " & glbCdUsuario
                ' A recordset that cannot be created ends the function with the "" default, and no
                ' recordset is left to close.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SIMPLES, glbPlataforma, vlrdtbNmUsuario) Then
                    Exit Function
                End If

                ' EOF right after opening means no user has that code, and the default "" is kept.
                ' When there are several rows, only the first one is read.
                If vlrdtbNmUsuario.EOF = False Then
                    funProcuraNmUsuario = vlrdtbNmUsuario("nmUsuario").Value
                End If

                ' The recordset is closed once its value has been read. When there is no match, it
                ' is closed without being read.
                vlrdtbNmUsuario.Close()
            Else
                funProcuraNmUsuario = glbnmUsuario
            End If
        Catch ex As Exception
            ' The error text is translated by supRetornaErroTraduzido and shown to the user. The
            ' function then returns whatever value it held when the error happened, which is
            ' normally "".
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Maps a process field name to its display label. For example, "dsObjeto" gives "Descrição do
    ''' Objeto", while "daObjeto" is a separate key that gives "Descrição Sucinta".
    ''' </summary>
    Function funDescricaoCampoProcesso(parCampo As String) As String
        'Objetivo: Retorna a descrição de um determinado campo de processo
        'Parametros de entrada: Nome do campo
        Try
            ' Set first so that a name with no matching Case returns "" instead of Nothing.
            funDescricaoCampoProcesso = ""

            ' The match is made against the exact names listed. The keys mix styles, such as
            ' camelCase, "DtSolicitacaoFim" with a capital first letter, and upper-case names like
            ' "DT_INICIOVIGENCIA_CREDENCIAMENTO", so callers must pass the name exactly as it
            ' appears here.
            Select Case parCampo
                Case "cdFinalidade" : funDescricaoCampoProcesso = "Finalidade"
                Case "cdTipoLicitacao" : funDescricaoCampoProcesso = "Tipo Licitação"
                Case "cdRegimeContratacao" : funDescricaoCampoProcesso = "Regime de Contratação"
                Case "cdTipoModalidade" : funDescricaoCampoProcesso = "Tipo Modalidade"
                Case "cdTipoProcesso" : funDescricaoCampoProcesso = "Tipo Processo"
                Case "cdIndiceReajuste" : funDescricaoCampoProcesso = "Índice Reajuste"
                Case "cdIndiceAtualizacao" : funDescricaoCampoProcesso = "Índice Atualização"
                Case "cdCondicaoPagamento" : funDescricaoCampoProcesso = "Condição de Pagamento"
                Case "cdTipoGarantia" : funDescricaoCampoProcesso = "Tipo Garantia"
                Case "cdClausulaProrrogacao" : funDescricaoCampoProcesso = "Cláusula Prorrogação"
                Case "cdTipoConcessao" : funDescricaoCampoProcesso = "Tipo Concessão"
                Case "dsGarantia" : funDescricaoCampoProcesso = "Garantia"
                Case "dsPrazoExecucao" : funDescricaoCampoProcesso = "Prazo de Execução"
                Case "dsValidadeProposta" : funDescricaoCampoProcesso = "Validade Proposta"
                Case "dsCapitalMinimo" : funDescricaoCampoProcesso = "Capital Mínimo"
                Case "dsCriterio" : funDescricaoCampoProcesso = "Critério"
                Case "dsObjeto" : funDescricaoCampoProcesso = "Descrição do Objeto"
                Case "daObjeto" : funDescricaoCampoProcesso = "Descrição Sucinta"
                Case "dsDecretoLeilaoAlienacao" : funDescricaoCampoProcesso = "Decreto Leilão Alienação"
                Case "dsDecretoHomologacao" : funDescricaoCampoProcesso = "Decreto Homologação"
                Case "dsFuncaoOrdenador" : funDescricaoCampoProcesso = "Função Ordenador"
                Case "dtAnoProcesso" : funDescricaoCampoProcesso = "Ano do Processo"
                Case "dtInicioRecebimento" : funDescricaoCampoProcesso = "Data Início do Recebimento"
                Case "dtJulgamentoProposta" : funDescricaoCampoProcesso = "Data Julgamento Proposta"
                Case "dtTerminoRecebimento" : funDescricaoCampoProcesso = "Data Término do Recebimento"
                Case "dtAnoProtocolo" : funDescricaoCampoProcesso = "Ano Protocolo"
                Case "dtExpedicao" : funDescricaoCampoProcesso = "Data Expedição"
                Case "dtRespostaSolicitacao" : funDescricaoCampoProcesso = "Data Resposta Solicitação"
                Case "DtSolicitacaoFim" : funDescricaoCampoProcesso = "Data Fim Solicitação"
                Case "DtSolicitacaoInicio" : funDescricaoCampoProcesso = "Data Inicio Solicitação"
                Case "dtPagamento" : funDescricaoCampoProcesso = "Data Pagamento"
                Case "dtHomologacao" : funDescricaoCampoProcesso = "Data Homologação"
                Case "nrProcesso" : funDescricaoCampoProcesso = "Número do Processo"
                Case "nrModalidade" : funDescricaoCampoProcesso = "Número da Modalidade"
                Case "nrPortariaComissao" : funDescricaoCampoProcesso = "Número Portaria Comissão"
                Case "vlcotacao" : funDescricaoCampoProcesso = "Valor Cotação"
                Case "vlCompraEdital" : funDescricaoCampoProcesso = "Valor Compra Edital"
                Case "vlRecolhimentoPrevio" : funDescricaoCampoProcesso = "Valor Recolhimento Prévio"
                Case "hrInicioRecebimentoManha" : funDescricaoCampoProcesso = "Hora Início Recebimento (Manhã)"
                Case "hrTerminoRecManha" : funDescricaoCampoProcesso = "Hora Término Recebimento (Manhã)"
                Case "hrInicioRecebimentoTarde" : funDescricaoCampoProcesso = "Hora Início Recebimento (Tarde)"
                Case "hrTerminoRecTarde" : funDescricaoCampoProcesso = "Hora Término Recebimento (Tarde)"
                Case "hrTerminoRecebimento" : funDescricaoCampoProcesso = "Hora Término Recebimento"
                Case "hrJulgamentoProposta" : funDescricaoCampoProcesso = "Hora Jolgamento Proposta"
                Case "nmContatoRecebimento" : funDescricaoCampoProcesso = "Pessoa de Contato"
                Case "nmOrdenadorDespesa" : funDescricaoCampoProcesso = "Ordenador Despesa"
                Case "tpCompra" : funDescricaoCampoProcesso = "Tipo Compra"
                Case "stProcesso" : funDescricaoCampoProcesso = "Situação do Processo"
                Case "LocalEntrega" : funDescricaoCampoProcesso = "Local de Entrega"
                Case "cdOrgao" : funDescricaoCampoProcesso = "Órgão Solicitante"
                Case "cdDespesa" : funDescricaoCampoProcesso = "Despesa"
                Case "cdMaterial" : funDescricaoCampoProcesso = "Item"
                Case "cdTabelaPreco" : funDescricaoCampoProcesso = "Tabela de Preço"
                ' The credenciamento label covers both credenciamento and chamamento in a single
                ' entry.
                Case "inCredenciamento" : funDescricaoCampoProcesso = "Natureza da Licitação Credenciamento/Chamamento"
                Case "DT_INICIOVIGENCIA_CREDENCIAMENTO" : funDescricaoCampoProcesso = "Data de Início da Vigência"
                Case "DT_FINALVIGENCIA_CREDENCIAMENTO" : funDescricaoCampoProcesso = "Data Final da Vigência"
                Case "inLC123_06" : funDescricaoCampoProcesso = "LC 123/06 (Itens do Edital)"
            End Select
        Catch ex As Exception
            ' Errors are only shown to the user. The caller still gets the value set before the
            ' failure, which is usually "".
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function
End Module
