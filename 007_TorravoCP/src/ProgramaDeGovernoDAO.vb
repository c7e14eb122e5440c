''' <summary>
''' Writes one ProgramaDeGoverno as a single INSERT into PPAPrograma, building SQL text with every
''' value embedded. The text is run through SULibrary.supExecutaSQL against glbDataBasePAODBC. On
''' request, it wraps the statement in SET IDENTITY_INSERT ON/OFF and adds the ID column, so the
''' caller's identity value is stored instead of a generated one. The class keeps no state between
''' calls, so each call stands alone.
''' </summary>
Public Class ProgramaDeGovernoDAO
    ''' <summary>
    ''' Returns True on success and throws otherwise, so it never returns False. With
    ''' parDesativarIdentity True, ProgramaDeGoverno.ID must hold the value to insert.
    ''' </summary>
    Public Function Adicionar(ProgramaDeGoverno As ProgramaDeGoverno, parDesativarIdentity As Boolean) As Boolean
        ' Starts as Nothing; VB's & treats Nothing as an empty string, so the first append works
        ' whether or not the SET prefix was added.
        Dim Sql As String = Nothing
        Try
            ' One flag gates four things: the ON switch, the ID column, the ID value and the OFF
            ' switch. This keeps the column list (27 entries with ID, 26 without) aligned with the
            ' value list. With ID 5 the batch reads SET IDENTITY_INSERT PPAPROGRAMA ON INSERT INTO
            ' PPAPrograma (ID, cdChavePrimaria, ...) VALUES (5, ...) SET IDENTITY_INSERT
            ' PPAPROGRAMA OFF.
            If parDesativarIdentity Then
                Sql = " SET IDENTITY_INSERT PPAPROGRAMA ON "
            End If
            Sql = Sql & " INSERT INTO PPAPrograma "
            Sql = Sql & "                       ("
            If parDesativarIdentity Then
                Sql = Sql & "                    ID,"
            End If
            ' Column order here must match the value order below one for one. A new field has to
            ' be added at the same position in both lists.
            Sql = Sql & "                        cdChavePrimaria "
            Sql = Sql & "                       ,cdPrograma "
            Sql = Sql & "                       ,cdMacroObjetivo "
            Sql = Sql & "                       ,cdTipoPrograma "
            Sql = Sql & "                       ,dsPrograma "
            Sql = Sql & "                       ,dsObjetivo "
            Sql = Sql & "                       ,dsPublicoAlvo "
            Sql = Sql & "                       ,dsJustificativa "
            Sql = Sql & "                       ,dsAbrangencia "
            Sql = Sql & "                       ,dsFormaFinanciamento "
            Sql = Sql & "                       ,inNatureza "
            Sql = Sql & "                       ,dtInicial "
            Sql = Sql & "                       ,dtFinal "
            Sql = Sql & "                       ,cdOrgao "
            Sql = Sql & "                       ,cdUnidade "
            Sql = Sql & "                       ,cdDepartamento "
            Sql = Sql & "                       ,nrVersao "
            Sql = Sql & "                       ,nrFundamentoLegal "
            Sql = Sql & "                       ,idFundamentoLegal "
            Sql = Sql & "                       ,idOperacao "
            Sql = Sql & "                       ,dsProblema "
            Sql = Sql & "                       ,dsObjetivoSetorial "
            Sql = Sql & "                       ,dtMesCriacao "
            Sql = Sql & "                       ,dtAnoCriacao "
            Sql = Sql & "                       ,dtAlteracao "
            Sql = Sql & "                       ,SITUACAO) "
            Sql = Sql & "                 VALUES "
            Sql = Sql & "                       ("
            If parDesativarIdentity Then
                Sql = Sql & String.Format("                    {0},", ProgramaDeGoverno.ID)
            End If
            Sql = Sql & String.Format("                        {0} ", ProgramaDeGoverno.CodigoChavePrimaria)
            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.CodigoPrograma)
            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.CodigoMacroObjetivo)
            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.CodigoTipoPrograma)
            ' Text values pass through funSQLAjustaString before being placed in the statement;
            ' numeric properties are formatted straight into the text.
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaString(ProgramaDeGoverno.DescricaoPrograma))
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaString(ProgramaDeGoverno.DescricaoObjetivo))
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaString(ProgramaDeGoverno.DescricaoPublicoAlvo))
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaString(ProgramaDeGoverno.DescricaoJustificativa))
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaString(ProgramaDeGoverno.DescricaoAbrangencia))
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaString(ProgramaDeGoverno.DescricaoFormaFinanciamento))
            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.inNatureza)
            ' CDate(Nothing) is the Date default, which the service leaves in place when dtInicial
            ' is empty. That case becomes SQL NULL instead of a formatted date.
            If ProgramaDeGoverno.DataInicial = CDate(Nothing) Then
                Sql = Sql & "                   ,NULL "
            Else
                Sql = Sql & String.Format("                   ,{0} ", funSQLAjustaData_SQLSemConversao(ProgramaDeGoverno.DataInicial))
            End If

            If ProgramaDeGoverno.DataFinal = CDate(Nothing) Then
                Sql = Sql & "                   ,NULL "
            Else
                Sql = Sql & String.Format("                   ,{0} ", funSQLAjustaData_SQLSemConversao(ProgramaDeGoverno.DataFinal))
            End If

            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.CodigoOrgao)
            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.CodigoUnidade)
            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.CodigoDepartamento)
            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.NumeroVersao)
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaString(ProgramaDeGoverno.NumeroFundamentoLegal))
            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.FundamentoLegal_ID)
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaString(ProgramaDeGoverno.IdOperacao))
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaString(ProgramaDeGoverno.DescricaoProblema))
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaString(ProgramaDeGoverno.DescricaoObjetivoSetorial))
            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.MesCriacao)
            Sql = Sql & String.Format("                       ,{0} ", ProgramaDeGoverno.AnoCriacao)
            ' Has no NULL branch, so a DataAlteracao left at the Date default is formatted like
            ' any other date.
            Sql = Sql & String.Format("                       ,{0} ", funSQLAjustaData_SQLSemConversao(ProgramaDeGoverno.DataAlteracao))
            Sql = Sql & String.Format("                       ,{0})       ", ProgramaDeGoverno.Situacao)
            ' Switches identity insert back off at the end of the same batch, so later inserts
            ' into PPAPROGRAMA in that session receive generated IDs.
            If parDesativarIdentity Then
                Sql = Sql & " SET IDENTITY_INSERT PPAPROGRAMA OFF "
            End If
            ' The whole batch goes to the database in one call. A False result becomes an
            ' exception naming the program code; code 12 gives "Não foi possível gravar o programa
            ' de governo 12".
            If Not SULibrary.supExecutaSQL(Sql, 0, glbDataBasePAODBC) Then
                Throw New Exception(String.Format("Não foi possível gravar o programa de governo {0}",
                                                  ProgramaDeGoverno.CodigoPrograma))
            End If
            Return True
        Catch ex As Exception
            ' Rethrows as a plain Exception carrying only the message, so callers see neither the
            ' original exception type nor its stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
