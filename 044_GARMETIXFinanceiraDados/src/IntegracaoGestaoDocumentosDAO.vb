' Reads, inserts and updates rows of INTEGRACAO_GESTAO_DOCUMENTOS by building SQL text and passing
' it, with the caller's DAODatabase, to supEnumeraSQL, supExecutaSQL or supExisteSQL. The three
' lookups share one join to Movimento on unit and sequence number, filtered by unit, issue year,
' empenho number and a fixed list of movement types. ObterPublicacaoAtiva and
' ExistePublicacaoAtivaEmissaoEmpenho also require the ATIVO status. Rows written by Adicionar
' with a NULL DT_CANCELAMENTO are the only ones Cancelar will change, while AtualizarStatusGD
' touches STATUS_GD alone. The class keeps no state between calls.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class IntegracaoGestaoDocumentosDAO : Implements IIntegracaoGestaoDocumentosDAO


#Region " Dispose "

    ''' <summary>
    ''' Holds no resources, so the only effect is suppressing finalization; repeated calls do
    ''' nothing more.
    ''' </summary>
    Public Sub Dispose() Implements IIntegracaoGestaoDocumentosDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region " Obter "

    ''' <summary>
    ''' TOP 1 with ORDER BY ID DESC picks the highest ID among active matching rows; FirstOrDefault
    ''' yields Nothing when none match.
    ''' </summary>
    Public Function ObterPublicacaoAtiva(ByVal parcdUnidadeGestora As Int16,
                                         ByVal pardtAnoEmissao As Int16,
                                         ByVal parnrEmpenho As String,
                                         ByVal parnrSequenciaSubempenho As Int16,
                                         ByVal parDataBaseMovto As DAODatabase) As IntegracaoGestaoDocumentos _
                                     Implements IIntegracaoGestaoDocumentosDAO.ObterPublicacaoAtiva

        Dim SQL As String

        SQL = "SELECT TOP 1 *"
        SQL &= " FROM INTEGRACAO_GESTAO_DOCUMENTOS"
        SQL &= " INNER JOIN Movimento ON (Movimento.cdUnidadeGestora = INTEGRACAO_GESTAO_DOCUMENTOS.CD_UNIDADEGESTORA "
        SQL &= "                      AND Movimento.nrSequencia  = INTEGRACAO_GESTAO_DOCUMENTOS.NR_SEQUENCIA)"
        SQL &= " WHERE Movimento.cdUnidadeGestora = " & CInt(parcdUnidadeGestora)
        SQL &= "   AND Movimento.dtAnoEmissao = " & CInt(pardtAnoEmissao)
        ' The empenho number is the only string filter and goes through
        ' fugAjustaConsultaSQLComString before concatenation, while the numeric filters are
        ' appended directly after CInt.
        SQL &= "   AND Movimento.nrEmpenho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parnrEmpenho)
        SQL &= "   AND Movimento.nrSequenciaSubempenho = " & CInt(parnrSequenciaSubempenho)
        ' The same four type codes appear in ObterTodos and ExistePublicacaoAtivaEmissaoEmpenho,
        ' so changing the list here alone would make the lookups disagree.
        SQL &= "   AND Movimento.cdTipoMovimento in (430,431,432,440)"
        SQL &= "   AND INTEGRACAO_GESTAO_DOCUMENTOS.STATUS = " & CInt(StatusIntegracaoEnum.ATIVO)
        SQL &= " ORDER BY ID DESC"

        Return supEnumeraSQL(Of IntegracaoGestaoDocumentos)(SQL, 512, parDataBaseMovto).FirstOrDefault

    End Function

    ''' <summary>
    ''' Unlike ObterPublicacaoAtiva, this returns rows of any status in ascending ID order,
    ''' materialized with ToList, so no match gives an empty collection rather than Nothing.
    ''' </summary>
    Public Function ObterTodos(ByVal parcdUnidadeGestora As Int16,
                                         ByVal pardtAnoEmissao As Int16,
                                         ByVal parnrEmpenho As String,
                                         ByVal parnrSequenciaSubempenho As Int16,
                                         ByVal parDataBaseMovto As DAODatabase) As ICollection(Of IntegracaoGestaoDocumentos) _
                                     Implements IIntegracaoGestaoDocumentosDAO.ObterTodos

        Dim SQL As String

        SQL = "SELECT *"
        SQL &= " FROM INTEGRACAO_GESTAO_DOCUMENTOS"
        SQL &= " INNER JOIN Movimento ON (Movimento.cdUnidadeGestora = INTEGRACAO_GESTAO_DOCUMENTOS.CD_UNIDADEGESTORA "
        SQL &= "                      AND Movimento.nrSequencia  = INTEGRACAO_GESTAO_DOCUMENTOS.NR_SEQUENCIA)"
        SQL &= " WHERE Movimento.cdUnidadeGestora = " & CInt(parcdUnidadeGestora)
        SQL &= "   AND Movimento.dtAnoEmissao = " & CInt(pardtAnoEmissao)
        SQL &= "   AND Movimento.nrEmpenho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parnrEmpenho)
        ' A subempenho sequence of zero or less drops this filter and returns rows for every
        ' subempenho of the empenho; the other lookups always filter, so there 0 matches only
        ' sequence 0.
        If parnrSequenciaSubempenho > 0 Then
            SQL &= "   AND Movimento.nrSequenciaSubempenho = " & CInt(parnrSequenciaSubempenho)
        End If
        SQL &= "   AND Movimento.cdTipoMovimento in (430,431,432,440)"
        SQL &= " ORDER BY ID"

        Return supEnumeraSQL(Of IntegracaoGestaoDocumentos)(SQL, 512, parDataBaseMovto).ToList

    End Function

#End Region

#Region " Adicionar "

    ''' <summary>
    ''' Builds a single INSERT listing eleven columns; ID is not among them. The result is whatever
    ''' Boolean supExecutaSQL returns.
    ''' </summary>
    Public Function Adicionar(ByVal parIntegracaoGD As IntegracaoGestaoDocumentos,
                              ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IIntegracaoGestaoDocumentosDAO.Adicionar

        Dim SQL As String

        SQL = "INSERT INTO INTEGRACAO_GESTAO_DOCUMENTOS"
        SQL &= "("
        SQL &= "   CD_UNIDADEGESTORA"
        SQL &= " , NR_SEQUENCIA "
        SQL &= " , STATUS"
        SQL &= " , STATUS_GD"
        SQL &= " , DT_INCLUSAO"
        SQL &= " , DT_CANCELAMENTO"
        SQL &= " , CD_USUARIO"
        SQL &= " , NM_ARQUIVO"
        SQL &= " , CHAVE"
        SQL &= " , MENSAGEM"
        SQL &= " , CHAVE_PAI"
        SQL &= ")"
        SQL &= " VALUES "
        SQL &= " ( "
        SQL &= "   " & CInt(parIntegracaoGD.cdUnidadeGestora)
        SQL &= " , " & parIntegracaoGD.nrSequencia
        SQL &= " , " & CInt(parIntegracaoGD.Status)
        SQL &= " , " & CInt(parIntegracaoGD.StatusGD)
        SQL &= " , " & FormatacaoStrings.fugAjustaConsultaSQLComDataHoraMilisegundos(parIntegracaoGD.dtInclusao)
        ' When dtCancelamento is not greater than Nothing, NULL is written, which keeps the row
        ' eligible for Cancelar, whose UPDATE requires DT_CANCELAMENTO IS NULL.
        If parIntegracaoGD.dtCancelamento > Nothing Then
            SQL &= " , " & FormatacaoStrings.fugAjustaConsultaSQLComDataHoraMilisegundos(parIntegracaoGD.dtCancelamento)
        Else
            SQL &= " , NULL"
        End If
        SQL &= " , " & CInt(parIntegracaoGD.cdUsuario)
        ' Only the file name extracted by fugObterNomeArquivo is stored, and the 30-character cut
        ' is applied to the text returned by fugAjustaConsultaSQLComString.
        SQL &= " , " & Mid(FormatacaoStrings.fugAjustaConsultaSQLComString(FuncoesGerais.fugObterNomeArquivo(parIntegracaoGD.nmArquivo)), 1, 30)
        SQL &= " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parIntegracaoGD.Chave)
        ' Mensagem passes through fugRetiraCaracteresTexto before the SQL string adjustment,
        ' unlike Chave and ChavePai.
        SQL &= " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(FuncoesGerais.fugRetiraCaracteresTexto(parIntegracaoGD.Mensagem))
        SQL &= " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parIntegracaoGD.ChavePai)
        SQL &= " ) "

        Return supExecutaSQL(SQL, 512, parDataBaseMovto)

    End Function

#End Region

#Region " ExistePublicacaoAtivaEmissaoEmpenho "

    ''' <summary>
    ''' Same filters as ObterPublicacaoAtiva but selects the constant 1 with no ordering, so callers
    ''' test for an active publication without mapping a row.
    ''' </summary>
    Public Function ExistePublicacaoAtivaEmissaoEmpenho(ByVal parcdUnidadeGestora As Int16,
                                                        ByVal pardtAnoEmissao As Int16,
                                                        ByVal parnrEmpenho As String,
                                                        ByVal parnrSequenciaSubempenho As Int16,
                                                        ByVal parDataBaseMovto As DAODatabase) As Boolean _
                                                Implements IIntegracaoGestaoDocumentosDAO.ExistePublicacaoAtivaEmissaoEmpenho

        Dim SQL As String

        SQL = "SELECT TOP 1 1"
        SQL &= " FROM INTEGRACAO_GESTAO_DOCUMENTOS"
        SQL &= " INNER JOIN Movimento ON (Movimento.cdUnidadeGestora = INTEGRACAO_GESTAO_DOCUMENTOS.CD_UNIDADEGESTORA "
        SQL &= "                      AND Movimento.nrSequencia  = INTEGRACAO_GESTAO_DOCUMENTOS.NR_SEQUENCIA)"
        SQL &= " WHERE Movimento.cdUnidadeGestora = " & CInt(parcdUnidadeGestora)
        SQL &= "   AND Movimento.dtAnoEmissao = " & CInt(pardtAnoEmissao)
        SQL &= "   AND Movimento.nrEmpenho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parnrEmpenho)
        SQL &= "   AND Movimento.nrSequenciaSubempenho = " & CInt(parnrSequenciaSubempenho)
        SQL &= "   AND Movimento.cdTipoMovimento in (430,431,432,440)"
        SQL &= "   AND INTEGRACAO_GESTAO_DOCUMENTOS.STATUS = " & CInt(StatusIntegracaoEnum.ATIVO)

        ExistePublicacaoAtivaEmissaoEmpenho = supExisteSQL(SQL, 512, parDataBaseMovto)

    End Function

#End Region

#Region " Cancelar "

    ''' <summary>
    ''' Sets CANCELADO, stamps the date from fugObterDataCorrente and records the user. The
    ''' DT_CANCELAMENTO IS NULL condition means a row already cancelled keeps its first date and
    ''' user; a repeated call updates no row.
    ''' </summary>
    Public Function Cancelar(ByVal parID As Integer,
                             ByVal parcdUsuario As Int16,
                             ByVal parDatabaseMovto As DAODatabase) As Boolean Implements IIntegracaoGestaoDocumentosDAO.Cancelar


        Dim SQL As String = ""

        SQL = " UPDATE INTEGRACAO_GESTAO_DOCUMENTOS" &
              "   SET Status = " & CInt(StatusIntegracaoEnum.CANCELADO) &
              "     , DT_CANCELAMENTO = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHoraMilisegundos(FuncoesCalendario.fugObterDataCorrente()) &
              "     , CD_USUARIO = " & CInt(parcdUsuario) &
              " WHERE ID = " & parID &
              "   AND DT_CANCELAMENTO IS NULL"

        Cancelar = supExecutaSQL(SQL, 512, parDatabaseMovto)

    End Function

#End Region

#Region " AtualizarStatusGD "

    ''' <summary>
    ''' Writes only STATUS_GD for the given ID and has no cancellation guard, so it also changes
    ''' rows whose STATUS is CANCELADO.
    ''' </summary>
    Public Function AtualizarStatusGD(ByVal parID As Integer,
                                      ByVal parStatusSite As StatusIntegracaoSiteGDEnum,
                                      ByVal parDatabaseMovto As DAODatabase) As Boolean Implements IIntegracaoGestaoDocumentosDAO.AtualizarStatusGD

        Dim SQL As String = ""

        SQL = " UPDATE INTEGRACAO_GESTAO_DOCUMENTOS" &
              "   SET Status_GD = " & CInt(parStatusSite) &
              " WHERE ID = " & parID

        AtualizarStatusGD = supExecutaSQL(SQL, 512, parDatabaseMovto)

    End Function

#End Region


End Class
