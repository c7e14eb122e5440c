' Reads and updates ESFINGE registration data through SQL strings built in code and run by
' supValorSQL, supExisteSQL and supExecutaSQL against glbDataBaseIAODBC. The single-value readers
' fetch an occurrence ID or JSON column. The last-event readers wrap the query from
' RetornaSqlUltimaOcorrencia, which reduces each registration to its newest qualifying occurrence.
' Integers go into the text as formatted numbers, and codes go in after clsSQL.StringToSQL.
Imports [AS].Comum
Imports Torravo.CP
Imports SULibrary
Imports JALTENOR.CP.Dominio

''' <summary>
''' Queries over FENRETEC_REGISTRO_ESFINGE and its occurrences. Lookup tables come from a second
''' database named glbPrefixoPPA followed by PPA. For example, prefix "X" gives XPPA.dbo.
''' </summary>
Public Class RegistroEsfingeConsultaDAO

    ''' <summary>
    ''' TOP 1 with ORDER BY ID DESC picks the largest ID among occurrences with this code. For
    ''' example, IDs 3, 7 and 5 yield 7, converted through CInt.
    ''' </summary>
    Public Function RetornaIdUltimaOcorrencia(codigoRegistroInformacao As String) As Integer
        Return CInt(supValorSQL("  SELECT TOP 1 ID" &
                           "   FROM FENRETEC_REGISTRO_ESFINGE_OCORRE" &
                           String.Format(" WHERE CODIGO_REGISTRO_INFO = {0}", clsSQL.StringToSQL(codigoRegistroInformacao, False)) &
                           "  ORDER BY ID DESC",
                           512,
                           modConstantesGerais.glbDataBaseIAODBC,
                           "ID",
                           -1))
    End Function

    ''' <summary>
    ''' Only builds the query text. Because both joins are inner, a registration is listed only when
    ''' a MOVIMENTO row matches both its sequence number and its management unit and an assunto row
    ''' exists.
    ''' </summary>
    Public Function RetornaSQL_ConsultaF2CodRegistroInfo() As String
        Return String.Format("SELECT RE.CODIGO_REGISTRO_INFO, PL.NRSEQUENCIA, PL.CDUNIDADEGESTORA, E.DESCRICAO_ASSUNTO_TCE AS DESCRICAO
                FROM FENRETEC_REGISTRO_ESFINGE RE
                INNER JOIN {0}PPA.dbo.FENRETEC_ASSUNTO E ON E.ID = RE.ID_FENRETEC_ASSUNTO
                INNER JOIN MOVIMENTO PL 
                    ON PL.NRSEQUENCIA = RE.NUMERO_SEQUENCIA
                    AND PL.CDUNIDADEGESTORA = RE.CD_UNIDADEGESTORA", Torravo.CP.modConstantesGerais.glbPrefixoPPA)
    End Function

    ''' <summary>
    ''' True when an occurrence of this registration with this code has an operation type whose
    ''' CODIGO is Excluir or Cancelar. The occurrence stores the type's ID, so the join is needed to
    ''' compare codes. The enum values are cast to Short and written as numbers.
    ''' </summary>
    Public Function ExisteOcorrenciaCancelamento(idRegistroEsfinge As Integer, codigoRegistroInfo As String) As Boolean
        Return supExisteSQL("       SELECT REO.ID" &
                            "        FROM FENRETEC_REGISTRO_ESFINGE_OCORRE REO" &
                            String.Format(" INNER JOIN {0}PPA.dbo.FENRETEC_TIPO_OPERACAO TP", Torravo.CP.modConstantesGerais.glbPrefixoPPA) &
                            "          ON TP.ID = REO.ID_FENRETEC_TIPO_OPERACAO" &
                            String.Format("      WHERE REO.ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge) &
                            String.Format("        AND REO.CODIGO_REGISTRO_INFO = {0}", clsSQL.StringToSQL(codigoRegistroInfo, False)) &
                            String.Format("        AND TP.CODIGO IN ({0}, {1})", CShort(enuTIPO_OPERACAO.Excluir), CShort(enuTIPO_OPERACAO.Cancelar)),
                            512,
                            modConstantesGerais.glbDataBaseIAODBC)
    End Function

    ''' <summary>
    ''' Order matters. The first update finds the rows through ID_FENRETEC_REGISTRO_ESFINGE, and
    ''' the second clears that column. Swapped, the first update would match no rows.
    ''' </summary>
    Public Sub TransfereOcorrenciasParaCancelamento(idRegistroEsfingeCancela As Integer, idRegistroEsfinge As Integer)
        supExecutaSQL("  UPDATE FENRETEC_REGISTRO_ESFINGE_OCORRE " &
                       String.Format("   SET ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = {0} ", idRegistroEsfingeCancela) &
                       String.Format(" WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge),
                       512,
                       modConstantesGerais.glbDataBaseIAODBC)
        ' After this statement, the moved occurrences are reachable only through
        ' ID_FENRETEC_REGISTRO_ESFINGE_CANCELA.
        supExecutaSQL("  UPDATE FENRETEC_REGISTRO_ESFINGE_OCORRE " &
                       "   SET ID_FENRETEC_REGISTRO_ESFINGE = NULL " &
                       String.Format(" WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge),
                       512,
                       modConstantesGerais.glbDataBaseIAODBC)
    End Sub

    ''' <summary>
    ''' Both wrappers fix the column name. As a result, only JSON_ENVIO and JSON_RETORNO are ever
    ''' formatted into the SQL of the private helper.
    ''' </summary>
    Public Function RetornaJsonEnvioUltimoEventoTransmitido(idRegistroEsfinge As Integer) As String
        Return RetornaCampoUltimoEventoTransmitido(idRegistroEsfinge, "JSON_ENVIO")
    End Function

    Public Function RetornaJsonRetornoUltimoEventoTransmitido(idRegistroEsfinge As Integer) As String
        Return RetornaCampoUltimoEventoTransmitido(idRegistroEsfinge, "JSON_RETORNO")
    End Function

    ''' <summary>
    ''' Uses RetornaSqlUltimaOcorrencia(True) as a derived table, so the value comes from the newest
    ''' occurrence whose FL_AGUARDANDO_TRANSMISSAO is 0. A registration without such an occurrence
    ''' still gives a row, with the column NULL.
    ''' </summary>
    Private Function RetornaCampoUltimoEventoTransmitido(idRegistroEsfinge As Integer, campo As String) As String
        Return CStr(supValorSQL(String.Format(" SELECT U.{0}", campo) &
                           String.Format("  FROM ({0}) AS U", RetornaSqlUltimaOcorrencia(True)) &
                           String.Format(" WHERE U.ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge),
                           512,
                           modConstantesGerais.glbDataBaseIAODBC,
                           campo,
                           ""))
    End Function

    ''' <summary>
    ''' Unlike the last-event readers, these read one occurrence by its own ID, whatever its
    ''' transmission flag or operation type.
    ''' </summary>
    Public Function RetornaJsonEnvioOcorrencia(idRegistroEsfingeOcorre As Integer) As String
        Return RetornaCampoOcorrencia(idRegistroEsfingeOcorre, "JSON_ENVIO")
    End Function

    Public Function RetornaJsonRetornoOcorrencia(idRegistroEsfingeOcorre As Integer) As String
        Return RetornaCampoOcorrencia(idRegistroEsfingeOcorre, "JSON_RETORNO")
    End Function

    Private Function RetornaCampoOcorrencia(idRegistroEsfingeOcorre As Integer, campo As String) As String
        Return CStr(supValorSQL(String.Format(" SELECT {0}", campo) &
                           "  FROM FENRETEC_REGISTRO_ESFINGE_OCORRE " &
                           String.Format(" WHERE ID = {0}", idRegistroEsfingeOcorre),
                           512,
                           modConstantesGerais.glbDataBaseIAODBC,
                           campo,
                           ""))
    End Function

    ''' <summary>
    ''' For each registration, the OUTER APPLY takes the single highest-ID occurrence that passes
    ''' the filters. OUTER keeps registrations that have no such occurrence, with their occurrence
    ''' columns NULL.
    ''' </summary>
    Private Function RetornaSqlUltimaOcorrencia(desconsideraAguardandoTransmissao As Boolean) As String
        ' {2} adds FL_AGUARDANDO_TRANSMISSAO = 0 when the flag is True and is empty otherwise; the
        ' only caller passes True. The {3}/{4} test drops only occurrences that are both Cancelar
        ' and AguardandoTransmitir, so Cancelar with another situation passes. With the LEFT
        ' JOINs, an occurrence whose type and situation both fail to match evaluates to UNKNOWN
        ' and is dropped.
        Return String.Format(
        "			SELECT   RE.ID AS ID_FENRETEC_REGISTRO_ESFINGE
										,RE.ID_FENRETEC_ASSUNTO
										,REO.CODIGO_CONTROLE_RETORNO
										,REO.CODIGO_REGISTRO_INFO
										,REO.ID_FENRETEC_SITUACAO_TRANSMISSAO
										,REO.ID_FENRETEC_TIPO_OPERACAO
										,E.CODIGO AS CODIGO_ASSUNTO
										,E.DESCRICAO_ASSUNTO AS DESCRICAO_ASSUNTO
										,REO.CODIGO_TIPO_OPERACAO
										,REO.DESCRICAO_TIPO_OPERACAO
										,REO.CODIGO_SITUACAO_TRANSMISSAO
										,REO.DESCRICAO_SITUACAO_TRANSMISSAO
										,REO.JSON_ENVIO
										,REO.FL_AGUARDANDO_TRANSMISSAO
                                        ,REO.CODIGO_STATUS_RETORNO
										,REO.JSON_RETORNO
										,REO.JUSTIFICATIVA_ALT_EXC
                                        ,RE.CODIGO_UNIDADE_GESTORA
										,RE.NUMERO_SEQUENCIA
                                        ,REO.DATA_HORA_TRANSMISSAO
									FROM FENRETEC_REGISTRO_ESFINGE RE 
									OUTER APPLY (
										SELECT TOP 1 REO.*
										,TPO.CODIGO AS CODIGO_TIPO_OPERACAO
										,TPO.DESCRICAO AS DESCRICAO_TIPO_OPERACAO
										,ST.CODIGO AS CODIGO_SITUACAO_TRANSMISSAO
										,ST.DESCRICAO AS DESCRICAO_SITUACAO_TRANSMISSAO
										FROM FENRETEC_REGISTRO_ESFINGE_OCORRE REO
									    LEFT JOIN {0}PPA.dbo.FENRETEC_TIPO_OPERACAO TPO ON TPO.ID = REO.ID_FENRETEC_TIPO_OPERACAO
									    LEFT JOIN {1}PPA.dbo.FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = REO.ID_FENRETEC_SITUACAO_TRANSMISSAO
										WHERE REO.ID_FENRETEC_REGISTRO_ESFINGE = RE.ID
										  {2}
                                          AND (TPO.CODIGO <> {3} OR ST.CODIGO <> {4})
										ORDER BY REO.ID DESC
										) AS REO
									LEFT JOIN {5}PPA.dbo.FENRETEC_ASSUNTO E ON E.ID = RE.ID_FENRETEC_ASSUNTO",
                                    Torravo.CP.modConstantesGerais.glbPrefixoPPA,
                                    Torravo.CP.modConstantesGerais.glbPrefixoPPA,
                                    If(desconsideraAguardandoTransmissao, "AND REO.FL_AGUARDANDO_TRANSMISSAO = 0", String.Empty),
                                    CShort(enuTIPO_OPERACAO.Cancelar),
                                    CShort(enuSITUACAO_TRANSMISSAO.AguardandoTransmitir),
                                    Torravo.CP.modConstantesGerais.glbPrefixoPPA)
    End Function

End Class
