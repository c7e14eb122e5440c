' Builds integrity strings for rows of several financial tables, hashes them, and writes those
' hashes when configuration rows are inserted or parameters are refreshed.
' funMontaStringIntegridade picks a fixed list of fields by table number. It reads each value
' through funValorDeObjeto, which looks first in a dictionary and otherwise in a DAO recordset or
' dictionary passed as the record. For most table numbers the table timestamp from
' funDataHoraTabela is also passed to the hash. fugInserirRegistrosConfiguracao queues rows in a
' container and hashes each one from a dictionary of the values just set.
' MontarIntegridadeParametrosIntegracaoARCP hashes a parameter row and stores the hash with an
' UPDATE.
Option Explicit On

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports Torravo.FM
Imports SULibrary
Imports VBLibrary
Imports System.Text

Public Module modIntegridadeAR

    ''' <summary>
    ''' Copies each field of the container into a dictionary keyed by field name, walking indexes 1
    ''' through FieldCount, so it expects 1-based field numbering. Two fields with the same name
    ''' make Dictionary.Add throw ArgumentException, and a container with no fields gives an empty
    ''' dictionary. The result has the shape expected by the parDicionario argument of
    ''' funMontaStringIntegridade.
    ''' </summary>
    Public Function MontarDicionariodeContainer(ByVal parContainer As SULibrary.clsContainer) As Dictionary(Of String, String)

        Dim dicDicionarioContainer As New Dictionary(Of String, String)
        Dim inIndex As Short

        For inIndex = 1 To parContainer.FieldCount
            dicDicionarioContainer.Add(parContainer.Field(inIndex).Name, parContainer.Field(inIndex).Value)
        Next

        Return dicDicionarioContainer

    End Function

    ' Retorna a data e hora da ultima alteração da tabela de acordo com a data de sistema no SQL.
    Public Function funDataHoraTabela(ByVal pardsTabela As String) As String
        ' ******************************************************************************
        '
        ' Objetivo   : Retornar data e hora da ultima alteração da tabela
        '
        ' Parametros :
        '             pardsTabela - Nome da tabela que terá a data e hora retornada
        ' Retorno    : Data e hora no formato     HHnnssddMMyyyy
        '
        ' ******************************************************************************
        Dim dsDataHora As String

        dsDataHora = ""
        ' The table name is embedded with single quotes doubled, so a name containing O'X is
        ' searched as O''X inside the literal; the statement is kept in the shared glbSQL global.
        glbSQL = "SELECT crDate FROM sysObjects WHERE Name = '" & Replace(pardsTabela, "'", "''") & "'"
        supCreateRecordset(glbSQL, 512, glbDataBaseIN, glbDataBaseINODBC, TipoRecordset.dbOpenDynaset, glbPlataformaIN)
        ' When no sysObjects row matches, the result stays empty, and the recordset left in
        ' glbSnapShot by supCreateRecordset is closed either way.
        If Not (glbSnapShot.EOF) Then
            ' The pattern yields 14 digits: hour, minute and second, then day, month and
            ' four-digit year; for example, a time of 09:05:03 gives a string starting with
            ' 090503.
            dsDataHora = VB6Methods.Format6(glbSnapShot("crDate").Value, "HHnnssddMMyyyy", 0, 0)
        End If
        glbSnapShot.Close()
        funDataHoraTabela = dsDataHora
    End Function

    ''' <summary>
    ''' Looks up one column value for the integrity string. A dictionary that holds the key wins.
    ''' Otherwise the value comes from parObjeto when it is a DAORecordset (the field's Value) or a
    ''' Dictionary(Of String, String), where a missing key throws KeyNotFoundException. Any other
    ''' object, including Nothing, gives an empty string.
    ''' </summary>
    Private Function funValorDeObjeto(ByVal parDicionario As Dictionary(Of String, String), ByVal parObjeto As Object, ByVal parKey As String, Optional ByVal parMascara As String = "") As String

        Dim dsValor As String = ""
        'Obtém o valor a partir do dicionario
        If parDicionario IsNot Nothing AndAlso parDicionario.ContainsKey(parKey) Then
            dsValor = parDicionario(parKey)
        ElseIf String.IsNullOrEmpty(dsValor) Then
            If TypeOf parObjeto Is DAORecordset Then
                dsValor = CType(parObjeto, DAORecordset)(parKey).Value
            ElseIf TypeOf parObjeto Is Dictionary(Of String, String) Then
                dsValor = CType(parObjeto, Dictionary(Of String, String))(parKey)
            End If
        End If

        ' The mask is applied only to non-empty values, so an empty column adds nothing to the
        ' string instead of a formatted default; for example, dtMovimento with yyyy-MM-dd becomes
        ' year, month and day joined by hyphens.
        If Not String.IsNullOrEmpty(parMascara) AndAlso Not String.IsNullOrEmpty(dsValor) Then
            dsValor = VB6Methods.Format6(dsValor, parMascara, 0, 0)
        End If

        Return dsValor
    End Function


    ' Retorna uma string que será utilizada para o calculo de integridade dos dados
    Public Function funMontaStringIntegridade(ByVal parinTabela As Integer,
                                              ByVal parRecord As Object,
                                              Optional ByVal parDataHoraTabela As String = "",
                                              Optional ByVal parDicionario As Dictionary(Of String, String) = Nothing) As String
        ' ******************************************************************************
        '
        ' Objetivo   : Retornar string para o calculo do Hash das tabelas - Manter a ordem dos campos nesta funçao
        '
        ' Parametros :      parinTabela             - Indicia o tipo da tabela utilizada
        '                                             1 - ItemTributoReceitaSP
        '                                             2 - Parâmetros da Integração de SP
        '                                             3 - Parâmetros R$ e SP 2 Servicos
        '                                             4 - Parâmetros para Escrituração 2 Servicos
        '                                             5 - ParametrosIntegracaoARCP
        '                                             6 - RecDespExercicio
        '                                             7 - PER - PlanoContas
        '                   parRecord               - Objeto Object da tabela que será incluído
        '                   parDataHoraTabela       - Data e hora (dmyHns) da tabela que será incluído
        ' Retorno    : String para o calculo de integridade.
        '
        ' ******************************************************************************
        Dim sbStringIntegridade As StringBuilder

        ' Field order and separators are part of the hashed text. Reordering the appends, adding a
        ' field or changing a separator changes the result, so hashes already stored for existing
        ' rows would no longer match.
        sbStringIntegridade = New StringBuilder

        ' Table number 0 has its own branch even though the header lists 1 to 7. A number with no
        ' branch leaves the builder empty, and that empty text is still hashed.
        If parinTabela = 0 Then

            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoContabil"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoContabilPadrao"))

        ElseIf parinTabela = 1 Then

            ' Tables 1 and 2 share these first six fields joined by underscores; the two branches
            ' must stay in step for those fields.
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoCadastro"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTributo"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inTipoTributo"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoContabil"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inReconhecidoComp"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inReparcelamento"))

        ElseIf parinTabela = 2 Then

            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoCadastro"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTributo"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inTipoTributo"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoContabil"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inReconhecidoComp"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inReparcelamento"))
            sbStringIntegridade.Append("_")
            ' From here, table 2 appends twelve more fields after the six it shares with table 1,
            ' still separated by underscores.
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "dtExercicio"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "stDebito"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inExercicioOrigem"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "nrRateio"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "pcLancamento"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idRecPrincipal"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idRecJuros"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idRecMulta"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idRecCorrecao"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idRecPagoMais"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoReceita"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inNaoIncideAcrescimos"))

        ElseIf parinTabela = 3 Or parinTabela = 4 Then

            ' Tables 3 and 4 concatenate values with no separator; for example, cdTipoCadastro 1
            ' followed by nrCadastro 23 appends as 123.
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoCadastro"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "nrCadastro"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "dtAnoDebito"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdDivida"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdSubDivida"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "nrParcela"))
            ' The four date fields in this branch go through the yyyy-MM-dd mask, while all other
            ' values are appended exactly as read.
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "dtMovimento", "yyyy-MM-dd"))

            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoHistorico"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "nrSequencia"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoMovimento"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "stParcela"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "dtContabil", "yyyy-MM-dd"))

            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inEstorno"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inReparcelamento"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdOrigemMovimento"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inTipoIntegracao"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "dtContabilLancto", "yyyy-MM-dd"))

            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoOperacaoOrigem"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "dtContabilOrigem", "yyyy-MM-dd"))

            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inOrigemAnoAnterior"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdBanco"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdAgencia"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "nrContaCorrente"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "nrLoteDocumento"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdConvenio"))

            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "dtAnoContabil"))
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inConfiguracaoReparcelamento"))

            ' Table 3 inserts idMovimentoContabilOrigem before cdTributo and adds inContabiliza at
            ' the end. Otherwise its tail matches table 4's, so edits to one list usually need the
            ' same edit in the other.
            If parinTabela = 3 Then
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idMovimentoContabilOrigem"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTributo"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoOperacao"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoValor"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "nrRateio"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inReconheceFatoGerador"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoReceita"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idReceita"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idReceitaAnterior"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "vlOperacao"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inContabiliza"))
            Else
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTributo"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoOperacao"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoValor"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "nrRateio"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inReconheceFatoGerador"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdTipoReceita"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idReceita"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idReceitaAnterior"))
                sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "vlOperacao"))
            End If

        ElseIf parinTabela = 5 Then

            ' Table 5 is hashed from the recordset row read in
            ' MontarIntegridadeParametrosIntegracaoARCP, so that row must expose these four
            ' columns.
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idIntegracao"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "nrVersao"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "dtExercicio"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inOrcamentoAprovado"))

        ElseIf parinTabela = 6 Then

            ' Table 6 joins seven fields with underscores; with no dictionary given, all of them
            ' come from parRecord.
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "dtExercicio"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdReceita"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "idReceita"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdRecReduzida"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "cdUnidadeGestora"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inAceitaLancamento"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "inPermissaoDeducao"))

        ElseIf parinTabela = 7 Then

            ' Table 7 uses the upper-case keys that fugInserirRegistrosConfiguracao puts in its
            ' dictionary. For example, values 10, 2, 345 and 3 give 10_2_345_3 before hashing, and
            ' DESCRICAO is not part of the text.
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "ID_PLANO_CONTAS"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "ID_TIPO_CONTA_CONTABIL"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "CONTA_CONTABIL"))
            sbStringIntegridade.Append("_")
            sbStringIntegridade.Append(funValorDeObjeto(parDicionario, parRecord, "NIVEL_CONTABIL"))

        End If

        ' Tables 3 and 4 go to supComputaSHA1 and ignore parDataHoraTabela. Every other number
        ' goes to supCriptografaMD5 with the table timestamp as the second argument.
        If parinTabela = 3 Or parinTabela = 4 Then
            funMontaStringIntegridade = supComputaSHA1(sbStringIntegridade.ToString)
        Else
            funMontaStringIntegridade = supCriptografaMD5(sbStringIntegridade.ToString, parDataHoraTabela)
        End If

    End Function


    ''' <summary>
    ''' Rebuilds rows of PLANO_CONTAS_TIPO_CONTA_CONTABIL from the revenue-to-account configurations
    ''' of the year in glbExercicio. For each configured account with a nonzero ContaContabilId, one
    ''' row is queued per PlanoContas ID whose cdReceita matches the configuration's nature code,
    ''' and all queued rows are written by a single Executar. Returns False when Inicializar, a
    ''' PlanoContas query or Executar fails.
    ''' </summary>
    Public Function fugInserirRegistrosConfiguracao(ByVal parLabelProgresso As VB6Label, ByVal parBarraProgresso As VB6ProgressBar) As Boolean

        Dim mensagemProgresso As String = ""
        Dim resultado As Boolean = False

        Try

            Dim contextoDB As New clsContainerDB
            Dim dicionarioContext As New Dictionary(Of String, String)

            mensagemProgresso = "Atualizando informações para o relacionamento de naturezas e contas contábeis"

            ' The bar starts with a maximum of 1 and is reset once the number of configurations is
            ' known.
            sugInicializaBarraProgresso(mensagemProgresso, 1, parLabelProgresso, parBarraProgresso)

            Dim srv As ConfigReceitaContaSrv = New ConfigReceitaContaSrv()

            ' The service is initialised for the first day of the year held in glbExercicio.
            If srv.Inicializar(VB6Methods.CDate6("01/01/" & glbExercicio), False, False) Then

                Dim lista As Microsoft.VisualBasic.Collection = srv.ObterTodasConfiguracoes()

                If lista IsNot Nothing Then

                    ' An empty collection still gets a maximum of 1, so the bar's maximum is never
                    ' zero.
                    sugInicializaBarraProgresso(mensagemProgresso, If(lista.Count = 0, 1, lista.Count), parLabelProgresso, parBarraProgresso)

                    ' Obtem o recordset com a tabela vazia para realizar as inserções
                    contextoDB.InicializarDB("PLANO_CONTAS_TIPO_CONTA_CONTABIL", glbDataBaseIN, glbDataBaseINODBC, enuPlataforma.SQLServer, TipoParametro.dbSQLPassThrough, enuBancoFinanceira.Financeira)

                    contextoDB.Servico = enumContainerDBServico.enuInsert
                    ' Data is emptied before the loop, so the rows queued below are the ones it
                    ' holds when Executar runs in insert mode.
                    contextoDB.Data.DeleteAll()

                    Dim item As ConfigReceitaConta

                    For Each item In lista

                        For Each itemConfig As ConfiguracaoItem In item.ListaContas

                            ' Accounts with a ContaContabilId of 0 are skipped and produce no row.
                            If itemConfig.ContaContabil.ContaContabilId = 0 Then
                                Continue For
                            End If

                            Dim resultadoReceita As DAORecordset

                            If Not supConsultaSQL("         SELECT ID" &
                                                  "  FROM PlanoContas " &
                                                  " WHERE cdReceita = '" & Replace(Replace(item.NaturezaReceita.Natureza.CodigoNatureza, ".", ""), "'", "''") & "'" &
                                                  "   AND dtexercicio = " & glbExercicio, 512, glbDataBaseINODBC, resultadoReceita) Then
                                ' A failed query leaves the Try with resultado still False, and
                                ' the rows queued so far are never executed.
                                Exit Try
                            End If

                            While Not resultadoReceita.EOF

                                'Nova inclusão no container do object
                                contextoDB.Data.Insert()
                                contextoDB.Data.FieldByName("ID_PLANO_CONTAS").AsInteger = resultadoReceita("Id").Value
                                contextoDB.Data.FieldByName("ID_TIPO_CONTA_CONTABIL").AsInteger = itemConfig.TipoContaId
                                contextoDB.Data.FieldByName("CONTA_CONTABIL").AsInteger = itemConfig.ContaContabil.ContaContabilId
                                contextoDB.Data.FieldByName("NIVEL_CONTABIL").AsString = itemConfig.ContaContabil.NivelContabil
                                contextoDB.Data.FieldByName("DESCRICAO").AsString = itemConfig.ContaContabil.Descricao


                                ' The dictionary is cleared and refilled for every row from the
                                ' values just assigned, read back through AsInteger and AsString
                                ' so the hashed text equals the field contents.
                                ' funMontaStringIntegridade gets Nothing as the record, so all
                                ' four keys must be present, and funDataHoraTabela queries the
                                ' table timestamp again for each row.
                                dicionarioContext.Clear()
                                dicionarioContext.Add("ID_PLANO_CONTAS", contextoDB.Data.FieldByName("ID_PLANO_CONTAS").AsInteger)
                                dicionarioContext.Add("ID_TIPO_CONTA_CONTABIL", contextoDB.Data.FieldByName("ID_TIPO_CONTA_CONTABIL").AsInteger)
                                dicionarioContext.Add("CONTA_CONTABIL", contextoDB.Data.FieldByName("CONTA_CONTABIL").AsInteger)
                                dicionarioContext.Add("NIVEL_CONTABIL", contextoDB.Data.FieldByName("NIVEL_CONTABIL").AsString)

                                'Inclui o valor da integridade na base de dados
                                contextoDB.Data.FieldByName("INTEGRIDADE").AsString =
                                    funMontaStringIntegridade(7, Nothing, funDataHoraTabela("PLANO_CONTAS_TIPO_CONTA_CONTABIL"), dicionarioContext)

                                resultadoReceita.MoveNext()

                            End While

                            resultadoReceita.Close()

                        Next

                        ' Progress advances once per configuration, matching the maximum set from
                        ' lista.Count, not once per inserted row.
                        sugIncrementaBarraProgresso(mensagemProgresso, parLabelProgresso, parBarraProgresso)

                    Next

                    ' Executar writes all queued rows together; if it fails, resultado stays
                    ' False.
                    If Not contextoDB.Executar() Then
                        Exit Try
                    End If
                End If

                ' This line is also reached when the collection is Nothing, so that case returns
                ' True with nothing written.
                resultado = True

            End If

        Catch ex As Exception

            ' Any exception is raised again as a VB error built from Err's number, source and
            ' description, so callers get an error instead of a False result.
            Err.Raise(Err.Number, Err.Source, Err.Description)

        End Try

        Return resultado

    End Function

    ''' <summary>
    ''' Recomputes dsIntegridade for ParametrosIntegracaoARCP in one exercise. The rows are read
    ''' through glbDataBaseIN, and the recordset's current row is hashed as table 5 with the table
    ''' timestamp. The UPDATE then runs on parDataBase and stores that single value on every row
    ''' with the same dtExercicio.
    ''' </summary>
    Public Sub MontarIntegridadeParametrosIntegracaoARCP(ByVal parExercicio As String, parDataBase As DAODatabase)

        ' Montar o Hash para os parametros de integração
        Dim velDataHoraTabela As String = funDataHoraTabela("ParametrosIntegracaoARCP")
        Dim resultadoReceita As DAORecordset

        ' When the SELECT cannot be opened, the empty Then branch runs and nothing is updated.
        If Not supCreateRecordset(
                                 "              SELECT *" &
                                 "       FROM ParametrosIntegracaoARCP " &
                                 " WHERE dtExercicio = '" & Replace(parExercicio, "'", "''") & "'", 0, glbDataBaseIN, glbDataBaseINODBC, TipoRecordset.dbOpenDynaset, 2, resultadoReceita) Then
        Else
            supCreateRecordset("         UPDATE ParametrosIntegracaoARCP " &
                               "   SET dsIntegridade = '" & funMontaStringIntegridade(5, resultadoReceita, velDataHoraTabela) & "'" &
                               " WHERE dtExercicio = '" & Replace(parExercicio, "'", "''") & "'", 0, parDataBase, glbDataBaseINODBC, TipoRecordset.dbOpenSnapshot, 2)
        End If

    End Sub

    ''' <summary>
    ''' Tells whether a revenue ID appears in any of the five idRec columns of a PlanoTributo row
    ''' for the exercise with cdTipoReceita 1. The check runs only when UtilizaEditorRegras is set;
    ''' otherwise the result is False.
    ''' </summary>
    Public Function fugCadastroReceitaUtilizadoAR(ByVal parExercicio As Short, ByVal parIDReceita As Integer) As Boolean

        Dim srvParam As ParametrosARSRV = New ParametrosARSRV
        Dim conexao As DAODatabase
        Dim res As DAORecordset
        Dim ret As Boolean = True

        If srvParam.UtilizaEditorRegras Then

            ' If the connection or the query fails, ret keeps its initial True, so the revenue is
            ' reported as used.
            If srvParam.CriaConexaoAR(conexao) AndAlso
               supConsultaSQL("SELECT TOP 1 1" &
                              " FROM PlanoTributo" &
                              " WHERE dtExercicio = " & parExercicio &
                              "  AND cdTipoReceita = 1" &
                              "  AND ( idRecPrincipal = " & parIDReceita &
                              "     OR idRecJuros     = " & parIDReceita &
                              "     OR idRecMulta     = " & parIDReceita &
                              "     OR idRecCorrecao  = " & parIDReceita &
                              "     OR idRecPagoMais  = " & parIDReceita &
                              "      )",
                              0,
                              conexao, res) Then

                ' TOP 1 1 only tests whether a row exists; an empty result gives False.
                If res.EOF Then
                    'Receita não utilizada no plano de tributos
                    ret = False
                Else
                    'Receita utilizada no plano de tributos
                    res.Close()
                End If

            End If

        Else

            ret = False

        End If

        'Libera os objetos
        srvParam = Nothing
        ' The connection is closed only when it was set, which also covers the branch where the
        ' rules editor is off.
        If conexao IsNot Nothing Then
            conexao.Close()
        End If

        Return ret

    End Function

End Module
