Option Strict Off
Option Explicit On

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Only mode 3 runs the query. It sets parRetorno to True when at least one unmatched movement
    ''' exists. Other modes just return the SQL in parSQL with parRetorno False.
    ''' </summary>
    Public Function fugRetornaSQLInconsistenciaMovimentoTransferencia(ByVal parCdUnidadeGestora As String,
                                                                      ByVal parFuncionalidade As Short,
                                                                      ByRef parSQL As String,
                                                                      ByRef parRetorno As Boolean) As Boolean

        Dim objCmd As VBLibrary.DAORecordset
        Dim strSQL = "SELECT cdUnidadegestora, nrsequencia, nrSequenciaSistema, nrComplHistorico, cdtipomovimento, dtMovimento, vlmovimento, dtMesTransferencia, idTipoTransferencia, idtransferenciafinanceiraFR"

        fugRetornaSQLInconsistenciaMovimentoTransferencia = False
        parRetorno = False

        strSQL = strSQL & " FROM"
        strSQL = strSQL & "   ("

        'Verificação dos movimentos separando de 'Outros' Entidade, pois caso contenha movimentações
        'dessa entidade, somente o módulo CP terá acesso aos hitsóricos 662 e 666 e não acessarão
        'o relatório de transferências.
        'Na réplica essa verificação esta com todas as intelligenses, a réplica da pois somente
        'feita pela tela de movimentações e no relatório, para que haja visualização na réplica
        'pelo relatório sem corromper o movimento separando, mas fica bloqueado pela tela de Movimentação.
        'Para a carga não será feito nada, pois é tudo carregado e o gestor não sabera que o Movimento
        'contém inconsistência.
        'Para o módulo patrimonial, todo o relatório será visualizado, pois ele trará somente as informações
        '662 e 666 de Bens Moveis e Imóveis junto com os patrimoniais, e a tela de movimentação não
        'trará o 666 e bloqueará se há algum movimento de outros entidade como fez o módulo folha.

        '*****************************************************************************************************
        'CONSULTA 1: MOVIMENTAÇÃO CONTÁBIL INFORMADOS PELOS MÓDULO FOLHA E PATRIMONIAL
        '*****************************************************************************************************
        'Se a Funcionalidade for 2 não trazer Resultado da 1ª consulta!
        If parFuncionalidade <> 2 Then
            ' The zero columns keep this branch the same width and column order as the second
            ' query, which UNION requires.
            strSQL = strSQL & "    SELECT cdUnidadegestora, nrsequencia, nrSequenciaSistema, nrComplHistorico, cdtipomovimento, dtMovimento, vlmovimento, 0 as dtMesTransferencia, 0 as idTipoTransferencia, 0 as idtransferenciafinanceiraFR"
            strSQL = strSQL & "      FROM Movimento"
            strSQL = strSQL & "     WHERE cdtipomovimento IN (663, 667, 668, 669,"  'FOLHA
            strSQL = strSQL & "                               660, 664, 661, 665,"  'PATRIMONIAL BEM IMOVEL
            strSQL = strSQL & "                               662, 666, 653, 654,"  'PATRIMONIAL BEM MOVEL
            strSQL = strSQL & "                               658, 659, 650, 655,"  'Ativo
            strSQL = strSQL & "                               651, 656, 652, 657)"  'PASSIVO
            If parFuncionalidade = 3 Then
                ' parCdUnidadeGestora is pasted after IN, so it must already be a parenthesised
                ' list.
                strSQL = strSQL & "    AND cdUnidadeGestora IN " & parCdUnidadeGestora
            Else
                strSQL = strSQL & "    AND cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
            End If
            ' UNION also drops rows that are identical in both branches.
            strSQL = strSQL & "     UNION"

        End If


        '*****************************************************************************************************
        'CONSULTA 2: TODAS AS TRANSFERÊNCIAS FINANCEIRAS INFORMADO PELO CP
        '*****************************************************************************************************
        strSQL = strSQL & "    SELECT M.cdUnidadegestora, M.nrsequencia, M.nrSequenciaSistema, M.nrComplHistorico, M.cdtipomovimento, M.dtMovimento, M.vlmovimento, E.dtMesTransferencia, E.idTipoTransferencia, E.idtransferenciafinanceiraFR"
        strSQL = strSQL & "      FROM Movimento M, EmpenhoExtra E"
        strSQL = strSQL & "     WHERE e.cdUnidadeGestora = M.cdUnidadeGestora"
        strSQL = strSQL & "       AND E.dtanoemissao = M.dtanoemissao"
        strSQL = strSQL & "       AND E.nrempenho = M.nrempenho"
        strSQL = strSQL & "       AND M.idEmpenho = 2"
        strSQL = strSQL & "       AND E.idtransferenciafinanceiraFR > 0"
        strSQL = strSQL & "       AND M.cdTipoMovimento IN (453,454)"
        strSQL = strSQL & "       AND M.cdHistoricoSistema IN (453,454)"
        ' Only the second branch is limited to the current year (glbExercicio); the first has no
        ' year filter.
        strSQL = strSQL & "       AND M.dtAnoEmissao = " & glbExercicio

        If parFuncionalidade = 3 Then
            strSQL = strSQL & "    AND M.cdUnidadeGestora IN " & parCdUnidadeGestora
        Else
            strSQL = strSQL & "    AND M.cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
        End If

        ' The alias Movimento is what the NOT EXISTS subquery refers to.
        strSQL = strSQL & "   ) AS Movimento"
        ' A movement counts as inconsistent only when no MovimentoTransferencia row shares its
        ' unidade gestora and sequence number.
        strSQL = strSQL & " WHERE NOT EXISTS (SELECT cdUnidadegestora, nrSequencia"
        strSQL = strSQL & "                    FROM MovimentoTransferencia"
        strSQL = strSQL & "                   WHERE MovimentoTransferencia.cdunidadegestora = Movimento.cdunidadeGestora"
        strSQL = strSQL & "                     AND MovimentoTransferencia.nrsequencia = Movimento.nrsequencia)"

        If parFuncionalidade = 3 Then
            If (Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, objCmd)) = 0 Then
                If objCmd.EOF = False Then
                    parRetorno = True
                End If

                objCmd.Close()
            Else
                ' On this path parSQL stays untouched and the function returns False.
                Exit Function
            End If

        End If

        parSQL = strSQL
        fugRetornaSQLInconsistenciaMovimentoTransferencia = True

    End Function

    Public Sub sugFechaConexaoBancoDadosSQL()
        Try
            ' The other handles are closed only when the CP handle exists. An exception from any
            ' Close skips the closes after it and is not reported.
            If glbDataBaseCPODBC Is Nothing = False Then
                'Aqui irá fechar os bancos, porém o XBRL continua controlando separadamente, logo se ele estiver aberto, o banco existirá.
                glbDataBaseCPODBC.Close() 'CP
                glbDataBaseTCODBC.Close() 'TC
                glbDatabaseMvtoODBC.Close() 'Movimento
                glbDataBaseSTODBC.Close() 'ST
                glbDataBaseORODBC.Close() 'OR
                glbDataBasePAODBC.Close() 'PA
                glbDataBaseIAODBC.Close() 'IA
                If glbDataBaseImagensODBC Is Nothing = False Then
                    glbDataBaseImagensODBC.Close() 'Im
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function fugPreparaCabecalho(ByVal pParametro As String) As String
        Dim lngIndice As Short, plngLen As Short, blnAchouFinal As Boolean

        pParametro = Trim(pParametro)

        ' Finds the first character that is not blank, "<", ">" or "@". If none is found, the loop
        ' ends one past the length and the text becomes empty.
        For lngIndice = 1 To VBLibrary.VB6Methods.Len6(pParametro)

            If Trim(Mid(pParametro, lngIndice, 1)) <> "" And Mid(pParametro, lngIndice, 1) <> "<" And
                Mid(pParametro, lngIndice, 1) <> ">" And Mid(pParametro, lngIndice, 1) <> "@" Then
                Exit For
            End If

        Next lngIndice

        If lngIndice >= VBLibrary.VB6Methods.Len6(pParametro) Then
            pParametro = ""
        Else
            pParametro = Mid(pParametro, lngIndice, VBLibrary.VB6Methods.Len6(pParametro) - lngIndice + 1)
        End If
        plngLen = VBLibrary.VB6Methods.Len6(pParametro)
        ' Looks for the first "<". If there is none, the loop ends one past the length and the
        ' whole text is kept. Example: "@@ Title <b>" is cut to "Title <b>"; "<" sits at 7, so the
        ' first 6 characters, "Title ", are trimmed to "Title".
        For lngIndice = 1 To plngLen

            If Mid(pParametro, lngIndice, 1) = "" Or Mid(pParametro, lngIndice, 1) = "<" Then
                blnAchouFinal = Mid(pParametro, lngIndice, 1) = "<"
                Exit For
            End If

        Next lngIndice

        ' Only an empty text makes this condition true.
        If lngIndice >= VBLibrary.VB6Methods.Len6(pParametro) And VBLibrary.VB6Methods.Len6(pParametro) = 0 Then
            fugPreparaCabecalho = ""
        Else
            fugPreparaCabecalho = Trim(Mid(pParametro, 1, If(blnAchouFinal, lngIndice - 1, lngIndice + 1)))
        End If
    End Function

    Public Sub subRetiraMensagemFecharModulo()
        Dim frmForm As VBLibrary.VB6Form

        ' Forms without an sbbButtonBar are skipped silently by this handler, since the member is
        ' reached late-bound.
        On Error Resume Next

        For Each frmForm In VisualBasic6_Support.Forms6

            ' The main MDI window and the menu hierarchy form keep their close prompt.
            If frmForm.Name <> "mdiPrincipal" And frmForm.Name <> "frmHierarquiaMenus" Then
                CObj(frmForm).sbbButtonBar.ClosingMessage = False
            End If

        Next

    End Sub

    'Function: Retorna todos os módulos de uma aplicação

    'Entrada:
    '  -> Aplicação -> Qual aplicação (enumAplicacao)
    '  -> Módulo    -> Que módulo                      (opcional)

    'Descrição: Cria um objeto do tibo CONTAINER e adiciona nele
    '           todos os módulos de uma determinada aplicação ou
    '           somente um módulo caso seja informado um valor
    '           para o parâmetro

    'Quem chama: fugLiberaSistema(), fugVerificaExisteModuloAberto()

    'Data: 04/04/2008
    Public Function fugRetornaListaModulos(ByVal parSistema As enumSistema, Optional parModulo As enumModulo = enumModulo.MODULO_NENHUM) As clsContainer
        Dim lcLista As New clsContainer

        ' The container has a single integer column, idModulo.
        lcLista.AddField("idModulo", enuContainerDataType.integerN)

        ' parModulo is checked only for MODULO_PLLOA, which gives an empty list for TORRAVO_PL.
        ' Any other system also gives an empty list.
        Select Case parSistema

            Case enumSistema.TORRAVO_CP
                lcLista.Insert()
                lcLista("idModulo").AsInteger = enumModulo.MODULO_CP

            Case enumSistema.TORRAVO_PL
                If parModulo <> enumModulo.MODULO_PLLOA Then
                    lcLista.Insert()
                    lcLista("idModulo").AsInteger = enumModulo.MODULO_PL

                    lcLista.Insert()
                    lcLista("idModulo").AsInteger = enumModulo.MODULO_PLPPA

                    lcLista.Insert()
                    lcLista("idModulo").AsInteger = enumModulo.MODULO_PLREPLAN
                End If


        End Select

        ' The list is rewound so callers can read it from the first row.
        lcLista.MoveFirst()

        fugRetornaListaModulos = lcLista

    End Function

    'Função: Verifica se há algum módulo aberto

    'Descrição: Verifica se existe algum módulo aberto de uma determinada
    '           aplicação e, se algum estiver, exibe um alerta de desativação
    '           de todos os
    '           módulos.

    'Data: 04/04/2008
    Public Function fugVerificaExisteModuloAberto(ByVal parSistema As enumSistema, Optional ByVal parModulo As enumModulo = enumModulo.MODULO_NENHUM) As Boolean
        Dim lcModulos As clsContainer
        Dim strMaquina As String, intModulo As Integer
        Dim strMensagem As String


        lcModulos = fugRetornaListaModulos(parSistema, parModulo)
        strMaquina = ""
        ' An empty list returns False with no message.
        Do While lcModulos.EOF = False
            intModulo = lcModulos("idModulo").AsInteger
            sugRetornaDadosModulo(intModulo, strMaquina, "", "", 0)

            If strMaquina <> "" Then
                ' The first active module shows one message and returns True; the remaining
                ' modules are not checked.
                If supAplicacaoAtiva(strMaquina, False) Then

                    strMensagem = "Não é possível finalizar uma aplicação se algum de seus módulos continua ativo. Feche-os e tente novamente."

                    supSMsgBox(strMensagem, vbInformation)

                    fugVerificaExisteModuloAberto = True
                    Exit Function
                End If

            End If

            lcModulos.MoveNext()
        Loop

        fugVerificaExisteModuloAberto = False

    End Function

End Module
