Imports Torravo.AdmDados.Common.DAO

''' <summary>
''' Data-access class that reads concurso-cargo rows through the base class's Find on the "GPG"
''' connection and turns each usable row into an Especialidade for export.
''' </summary>
Public Class EspecialidadeDao
    Inherits AbstractDAO(Of Especialidade)

    ''' <summary>
    ''' Params is assigned to a ParametrosMetodoOpen without a cast check, so callers must pass an
    ''' instance of that type; the work is done entirely by ObterEspecialidade.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As List(Of Especialidade)
        Dim p As GPComum.ParametrosMetodoOpen
        p = Params
        Return ObterEspecialidade(p)
    End Function

    ''' <summary>
    ''' Runs one query per bimester in ListaBimestres and appends the rows in that order, then
    ''' optionally one more query for a retroactive range. Passing lista.Count as the starting id
    ''' keeps IdRetorno increasing across batches. For example, if the first bimester yields three
    ''' kept rows numbered 1 to 3, the next batch starts from offset 3 and numbers its first kept
    ''' row 4 or higher.
    ''' </summary>
    Public Function ObterEspecialidade(parametros As GPComum.ParametrosMetodoOpen) As List(Of Especialidade)
        Dim lista As New List(Of Especialidade)
        Dim sql As New Text.StringBuilder
        Dim reader As SqlClient.SqlDataReader
        Dim _Especialidade As New Especialidade

        For Each item In parametros.ListaBimestres

            ' The builder is cleared, but the next line replaces it with the new builder returned
            ' by montSQLEspecialidade, so no text carries over between bimesters.
            sql.Clear()
            ' The bimester's start is an inclusive lower bound and its end an exclusive upper
            ' bound on the concurso homologation date. When EhCargaInicial is set, the start is
            ' ignored and every homologation before the end is returned.
            sql = montSQLEspecialidade(item.DataInicio, item.DataFim, parametros.EhCargaInicial)
            ' The reader must stay open until montaListEspecialidade has consumed every row. It is
            ' closed right after, before the next Find opens another one.
            reader = MyBase.Find(sql.ToString, "GPG")
            ' The current count is the numbering offset, so ids continue from the rows already
            ' collected instead of restarting at 1.
            lista.AddRange(montaListEspecialidade(reader, lista.Count))
            reader.Close()

        Next

        'Verifica se clico em Recalcular retroativo para buscar outra SQL, para incluir no arquivo as retroativas
        If (IsDate(parametros.CompetenciaDeRetroativa) = True) And (parametros.CompetenciaDeRetroativa <> Nothing) Then
            ' Runs only when CompetenciaDeRetroativa is a date and not the default value. It uses
            ' the same query builder with CompetenciaAteRetroativa as the exclusive end. These
            ' rows are appended after all bimester rows with no check against them, so an
            ' overlapping range returns the same concurso-cargo again under a new IdRetorno.
            sql.Clear()
            sql = montSQLEspecialidade(parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, parametros.EhCargaInicial)
            reader = MyBase.Find(sql.ToString, "GPG")
            lista.AddRange(montaListEspecialidade(reader, lista.Count))
            reader.Close()
        Else
            ' Without a retroactive range, the list built from the bimesters alone is returned,
            ' just as the final Return would do.
            Return lista
        End If

        Return lista
    End Function

    ''' <summary>
    ''' Reads the reader to its end and maps each row with a non-blank cdCargo to an Especialidade.
    ''' idRetorno is passed ByVal, so the increments here never change the caller's counter; the
    ''' caller advances by the count of rows actually added.
    ''' </summary>
    Private Function montaListEspecialidade(reader As SqlClient.SqlDataReader, idRetorno As Integer) As List(Of Especialidade)
        Dim lista As New List(Of Especialidade)

        Dim _Especialidade As New Especialidade
        ' A new object is created on each iteration so that the items already in the list are not
        ' overwritten by later rows.
        While reader.Read()
            _Especialidade = New Especialidade

            ' cdCargo is read first only to decide whether the row is kept. CodigoCargo is
            ' overwritten further down with the CDCARGOFUNCAO column.
            _Especialidade.CodigoCargo = reader.GetValue(Of String)("cdCargo")

            ' The id advances before the blank-cargo test, so a skipped row still uses up a
            ' number. With offset 5, a skipped row followed by a kept row gives the kept row
            ' IdRetorno 7.
            idRetorno = idRetorno + 1
            _Especialidade.IdRetorno = idRetorno


            ' Rows whose cargo code is empty or spaces only are read but never added to the list.
            If Trim(_Especialidade.CodigoCargo) <> "" Then

                ' A concurso type of 0 maps to TipoEdital 1 and a "C" suffix; any other type maps
                ' to 2 and "P". A cdNroAno of "15" therefore becomes "15C" or "15P".
                If reader.GetValue(Of Integer)("cdTipoConcurso") = 0 Then
                    _Especialidade.TipoEdital = 1
                    _Especialidade.NumeroEdital = reader.GetValue(Of String)("cdNroAno") & "C"
                Else
                    _Especialidade.TipoEdital = 2
                    _Especialidade.NumeroEdital = reader.GetValue(Of String)("cdNroAno") & "P"
                End If

                ' The raw cargo and function codes are kept in their own fields, apart from the
                ' exported CodigoCargo.
                _Especialidade.CodigoCargoCritica = reader.GetValue(Of String)("CDCARGO")
                _Especialidade.CodigoFuncaoCritica = reader.GetValue(Of String)("cdFuncao")

                ' The query always supplies the constant '01' for this column, so every row gets
                ' the same NumeroEspecialidade.
                _Especialidade.NumeroEspecialidade = reader.GetValue(Of Integer)("NumeroEspecialidade")
                _Especialidade.TipoQuadro = reader.GetValue(Of Integer)("TipoQuadro")

                ' The query aliases CCARGO.CDCARGO as CDCARGOFUNCAO, so this holds the same
                ' concurso-cargo code that the blank test above checked.
                _Especialidade.CodigoCargo = reader.GetValue(Of String)("CDCARGOFUNCAO")
                ' Stored as a ten-character year-month-day string. The query substitutes the
                ' server's current date when the cargo has no DtLeiCargo, so this column always
                ' has a value.
                _Especialidade.DataIniVigCargo = reader.GetValue(Of Date)("DataIniVigCargo").ToString("yyyy-MM-dd")


                ' The function's description wins when present. The LEFT JOIN gives a null
                ' dsFuncao for cargos without a CARGOFUNCAO row, and VB Trim turns that into an
                ' empty string, so those rows fall back to nmCargo.
                If Trim(reader.GetValue(Of String)("dsFuncao")) <> "" Then
                    _Especialidade.DescricaoCargo = reader.GetValue(Of String)("DsFuncao")
                Else
                    _Especialidade.DescricaoCargo = reader.GetValue(Of String)("nmCargo")
                End If

                _Especialidade.QuantidadeVagas = reader.GetValue(Of Integer)("nrVagas")

                ' The cargo-level homologation date is preferred. When the reader yields Nothing
                ' for it, the concurso's own date is used, which the WHERE clause guarantees is
                ' not null.
                If IsNothing(reader.GetValue(Of String)("dtHomologacaoCargo")) Then
                    _Especialidade.DataHomologacao = reader.GetValue(Of Date)("dtHomologacaoConc")
                Else
                    _Especialidade.DataHomologacao = reader.GetValue(Of Date)("dtHomologacaoCargo")
                End If

                ' Comes from the scalar subquery on SalarioFaixa, already rounded to two decimals
                ' in SQL.
                _Especialidade.ValorPrevisaoVencimento = reader.GetValue(Of Decimal)("VALORSALARIO")
                _Especialidade.DescricaoHabilitacao = ""

                lista.Add(_Especialidade)
            End If
        End While
        Return lista
    End Function


    ''' <summary>
    ''' Builds the query text with every table qualified by the database name from
    ''' ClsBO_ParametrosSistema.NomeFisicoDB. The dates are inlined as literals produced by
    ''' Utils.BuscarStringDataSQL. The builder is returned rather than a string, and callers call
    ''' ToString on it.
    ''' </summary>
    Private Function montSQLEspecialidade(pardtInicio As Date, pardtfim As Date, parEhCargaInicial As Boolean) As Text.StringBuilder
        Dim sql As New Text.StringBuilder

        sql.Append("Select   ")
        sql.Append("       '01' as NumeroEspecialidade")
        sql.Append("   	  ,CONCURSO.cdTipoConcurso ")
        sql.Append("   	  ,CONCURSO.cdNroAno as cdNroAno ")
        ' cdCargo is selected twice from CCARGO; both copies hold the same value, so a lookup by
        ' that name yields the cargo code either way.
        sql.Append("	  ,CCARGO.cdCargo")
        sql.Append("      ,CCARGO.TpQuadro as TipoQuadro")
        sql.Append("      ,CCARGO.cdCargo ")
        ' COALESCE makes DataIniVigCargo non-null, so the reader can convert it to a Date without
        ' a null case.
        sql.Append("      ,COALESCE(CARGO.DtLeiCargo, GETDATE()) AS DataIniVigCargo ")
        sql.Append("      ,CARGO.nmCargo ")
        sql.Append("      ,CCARGO.nrVagas ")
        sql.Append("      ,CCARGO.dtHomologacao as dtHomologacaoCargo ")
        ' Picks the salary of the cargo's structure, group and sequence from SalarioFaixa; the
        ' outer query gives it the column name VALORSALARIO.
        sql.Append("      ,(SELECT round(vlFaixaSalarial, 2) ")
        sql.Append("          FROM " + ClsBO_ParametrosSistema.NomeFisicoDB + ".dbo.SalarioFaixa")
        sql.Append("         WHERE cdEstruturaSalarial = CCARGO.cdEstruturaSalarial")
        sql.Append("           AND cdGrupoFaixaSalarial = CCARGO.cdGrupoFaixaSalarial ")
        sql.Append("           AND nrSequenciaFaixa = CCARGO.nrSequenciaFaixa) AS VALORSALARIO ")
        sql.Append("      , CF.dsFuncao")
        sql.Append("      , CF.cdFuncao ")
        sql.Append("      , CCARGO.CDCARGO AS CDCARGOFUNCAO  ")
        sql.Append("      , CONCURSO.dtHomologacao  as dtHomologacaoConc ")
        sql.Append(" FROM " + ClsBO_ParametrosSistema.NomeFisicoDB + ".dbo.CONC_Concurso CONCURSO ")
        ' The inner joins drop any concurso that has no cargo rows and any cargo code missing from
        ' CARGO. The CARGOFUNCAO join is a LEFT JOIN, so cargos without a function are kept with
        ' null function columns.
        sql.Append(" INNER JOIN " + ClsBO_ParametrosSistema.NomeFisicoDB + ".dbo.CONC_Cargo CCARGO ON (CCARGO.cdTipoConcurso = CONCURSO.cdTipoConcurso AND CCARGO.cdNroAno = CONCURSO.cdNroAno) ")
        sql.Append(" INNER JOIN " + ClsBO_ParametrosSistema.NomeFisicoDB + ".dbo.CARGO ON (CCARGO.cdCargo = CARGO.cdCargo) ")
        sql.Append(" LEFT JOIN " + ClsBO_ParametrosSistema.NomeFisicoDB + ".dbo.CARGOFUNCAO CF ON CF.ID = CCARGO.ID_CARGOFUNCAO")
        sql.Append(" WHERE ")
        ' Only homologated concursos are returned, whatever the date mode.
        sql.Append(" CONCURSO.dtHomologacao Is Not NULL ")
        ' In normal mode the range is half-open, start inclusive and end exclusive, so a
        ' homologation on the end date falls into the next bimester. In initial-load mode only the
        ' upper bound applies.
        If (parEhCargaInicial = False) Then
            sql.Append("  AND CONCURSO.dtHomologacao >= '" & Utils.BuscarStringDataSQL(pardtInicio) & "'")
            sql.Append("  AND CONCURSO.dtHomologacao < '" & Utils.BuscarStringDataSQL(pardtfim) & "'")
        Else
            sql.Append("  AND CONCURSO.dtHomologacao < '" & Utils.BuscarStringDataSQL(pardtfim) & "'")
        End If
        Return sql
    End Function

End Class

''' <summary>
''' Plain data holder for quadro-de-vagas values, with no behaviour apart from the narrowing setter
''' below.
''' </summary>
Public Class QuadroVagas
    Private _quantidadeFixadaLei As Integer
    Private [Async] As Object

    Public Property idRetorno As Integer
    Public Property tipoCargo As Integer
    Public Property tipoQuadro As Integer
    Public Property CodigoCargo As String
    Public Property DataInicioVigenciaCargo As Date
    Public Property quantidadedeVagasOcupadas As Integer

    ''' <summary>
    ''' Exposed as Long but stored as Integer. CInt in the setter throws an OverflowException for
    ''' any value outside the Integer range, and values inside it pass unchanged.
    ''' </summary>
    Public Property quantidadeFixadaLei As Long
        Get
            Return _quantidadeFixadaLei
        End Get
        Set(value As Long)
            _quantidadeFixadaLei = CInt(value)
        End Set
    End Property

End Class

''' <summary>
''' Validates bank-credit payment records and returns one Critica per failed rule, each tagged with
''' the DadosBancarioCreditoProvento.txt file name.
''' </summary>
Public Class DadosBancarioCreditoPagamentoCritica

    ''' <summary>
    ''' Every field is checked independently, so one record can produce several messages, and an
    ''' empty input list gives an empty result. Records are never removed or changed here.
    ''' </summary>
    Public Shared Function ObterCriticas(pList As List(Of DadosBancarioCreditoProvento)) As List(Of Critica.Critica)
        Dim lista As New List(Of Critica.Critica)
        Dim Matricula, Contrato As String

        For Each reg As DadosBancarioCreditoProvento In pList
            ' The last two characters of numeroMatricula are treated as the contract and the rest
            ' as the matrícula for the messages. "12345601" gives Matricula "123456" and Contrato
            ' "01". Shorter or missing values go whole into Matricula with an empty Contrato.
            If Len(reg.numeroMatricula) >= 2 Then
                Matricula = Mid(reg.numeroMatricula, 1, Len(reg.numeroMatricula) - 2)
                Contrato = Mid(reg.numeroMatricula, Len(reg.numeroMatricula) - 1, Len(reg.numeroMatricula))
            Else
                Matricula = reg.numeroMatricula
                Contrato = ""
            End If

            ' A blank matrícula and one longer than 16 characters are mutually exclusive outcomes.
            ' Only the first applicable message is added.
            If (String.IsNullOrWhiteSpace(reg.numeroMatricula) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Número da Matrícula Inválida, Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf (reg.numeroMatricula.Length > 16) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Número da Matrícula informada maior que o número permitido (16 posições), Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If

            ' The CPF must be present and at most 11 characters; a longer value gets the length
            ' message instead of the missing one.
            If (String.IsNullOrWhiteSpace(reg.numeroCPF) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Número do CPF não informado para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf (reg.numeroCPF.Length > 11) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Número do CPF informado maior que o número permitido (11 posições), para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If

            If (String.IsNullOrWhiteSpace(reg.numeroSequencialFolha) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Número do Recibo de Pagamento inválido para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If

            ' A negative bank code is only flagged when a value is present. A code of zero passes
            ' both tests.
            If (String.IsNullOrWhiteSpace(reg.codigoBanco) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Código do Banco não informado para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf (reg.codigoBanco < 0) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Código do banco está com valor negativo para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If

            ' Agency and account are required only when the bank code is greater than zero. A zero
            ' bank code therefore skips both of these checks.
            If (String.IsNullOrWhiteSpace(reg.codigoAgencia) = True And reg.codigoBanco > 0) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Número da Agência não informado para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If


            If (String.IsNullOrWhiteSpace(reg.codigoContaBancaria) = True And reg.codigoBanco > 0) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Número da Conta não informado para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If

            ' An empty value and a value equal to zero produce the same message, so both count as
            ' missing.
            If (String.IsNullOrWhiteSpace(reg.codigoUnidadeOrcamentaria) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Unidade Orcamentária não está informada para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf (reg.codigoUnidadeOrcamentaria = 0) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosBancarioCreditoProvento.txt"
                critica.Mensagem = "Unidade Orcamentária não está informada para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If

        Next
        Return lista
    End Function


End Class

''' <summary>
''' Validates active public-agent functional records for DadosFuncionaisAgentePublicoAtivo.txt and
''' returns one Critica per failed rule.
''' </summary>
Public Class DadosFuncionaisAgentePublicoAtivoCritica
    ''' <summary>
    ''' ano is only used to switch on the destination/origin rules for vínculo specifications 17 and
    ''' 18.
    ''' </summary>
    Public Shared Function ObterCriticas(pList As List(Of DadosFuncionaisAgentePublicoAtivo), ano As Integer) As List(Of Critica.Critica)
        Dim lista As New List(Of Critica.Critica)
        Dim Matricula, Contrato As String
        Dim listAfastamentos As New List(Of GPComum.DORVOLIXAfastamento)
        ' The afastamento mapping is loaded once per call. An empty mapping adds a single
        ' file-level message before any record is checked, not one per record.
        Dim daoAfastamentos As New GPComum.DORVOLIXAfastamentoDAO
        listAfastamentos = daoAfastamentos.Open()
        If (listAfastamentos.Count = 0) Then
            Dim critica As New Critica.Critica
            critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
            critica.Mensagem = "Não foi configurado De/Para dos tipos de Afastamentos"
            lista.Add(critica)
        End If


        For Each reg As DadosFuncionaisAgentePublicoAtivo In pList
            ' Same split as the bank validation: the last two characters are the contract shown in
            ' messages, and shorter values go whole into Matricula.
            If Len(reg.Matricula) >= 2 Then
                Matricula = Mid(reg.Matricula, 1, Len(reg.Matricula) - 2)
                Contrato = Mid(reg.Matricula, Len(reg.Matricula) - 1, Len(reg.Matricula))
            Else
                Matricula = reg.Matricula
                Contrato = ""
            End If
            If (String.IsNullOrWhiteSpace(reg.Matricula) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Número da Matrícula Inválida, Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf ((String.IsNullOrWhiteSpace(reg.Matricula)) = False And reg.Matricula.Length > 16) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Número da Matrícula informada maior que o número permitido (16 posições), Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If

            If (String.IsNullOrWhiteSpace(reg.CPF) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Número do CPF não informado para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf ((String.IsNullOrWhiteSpace(reg.CPF) = False) And ((reg.CPF).Length > 11)) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Número do CPF informado maior que o número permitido (11 posições), para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If

            ' For a Date, Nothing is the default minimum value, so this flags only an unset date.
            ' Any real date passes.
            If (reg.dataInicioVigenciaSituacaoVinculo <= Nothing) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Data de Início de Vigência da Situação do Vínculo inválido para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If

            ' The tipoQuadro length is measured on its string form and limited to two characters,
            ' so a value such as "123" is rejected.
            If (String.IsNullOrWhiteSpace(reg.tipoQuadro) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Tipo de Quadro não informado para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf (String.IsNullOrWhiteSpace(reg.tipoQuadro) = False) Then
                If ((reg.tipoQuadro).ToString.Length > 2) Then
                    Dim critica As New Critica.Critica
                    critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                    critica.Mensagem = "Tipo de Quadro informado maior que o número permitido (02 posições), para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                    lista.Add(critica)
                End If
            End If

            If (String.IsNullOrWhiteSpace(reg.codigoCargo) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Código do Cargo ou Função inválido para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf (String.IsNullOrWhiteSpace(reg.codigoCargo) = False) Then
                If ((reg.codigoCargo).ToString.Trim = "") Then
                    Dim critica As New Critica.Critica
                    critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                    critica.Mensagem = "Código do Cargo ou Função não informado para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                    lista.Add(critica)
                ElseIf ((reg.codigoCargo).Length > 16) Then
                    Dim critica As New Critica.Critica
                    critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                    critica.Mensagem = "Código do Cargo ou Função informado maior que o número permitido (16 posições), para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                    lista.Add(critica)
                End If
            End If

            ' Same unset-date test as the situação date, applied to the cargo's start of validity.
            If (reg.dataInicioVigenciaCargo <= Nothing) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Data de Início de Vigência do Cargo inválido para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            End If

            If (String.IsNullOrWhiteSpace(reg.descricaoLotacao) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Descrição da lotação inválida para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf ((String.IsNullOrWhiteSpace(reg.descricaoLotacao) = False)) Then
                ' The lotação description may be at most 100 characters. It is checked only after
                ' the blank test has passed.
                If ((reg.descricaoLotacao).Length > 100) Then
                    Dim critica As New Critica.Critica
                    critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                    critica.Mensagem = "Descrição da lotação informada maior que o número permitido (100 posições), para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                    lista.Add(critica)
                End If
            End If

            If (String.IsNullOrWhiteSpace(reg.EspecificacaoVinculo) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Especificação do Vínculo não informado para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf (String.IsNullOrWhiteSpace(reg.EspecificacaoVinculo) = False) Then
                ' The vínculo specification is limited to two characters in its string form, the
                ' same limit used for tipoQuadro and the weekly jornada.
                If ((reg.EspecificacaoVinculo).ToString.Length > 2) Then
                    Dim critica As New Critica.Critica
                    critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                    critica.Mensagem = "Especificação do Vínculo informado maior que o número permitido (02 posições), para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                    lista.Add(critica)
                End If
            End If

            If (String.IsNullOrWhiteSpace(reg.jornadaTrabalhoSemanal) = True) Then
                Dim critica As New Critica.Critica
                critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                critica.Mensagem = "Jornada de Trabalho Semanal não informado para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                lista.Add(critica)
            ElseIf (String.IsNullOrWhiteSpace(reg.jornadaTrabalhoSemanal) = False) Then
                If ((reg.jornadaTrabalhoSemanal).ToString.Length > 2) Then
                    Dim critica As New Critica.Critica
                    critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                    critica.Mensagem = "Jornada de Trabalho Semanal informado maior que o número permitido (02 posições), para a Matrícula/Contrato " & Matricula & "/" & Contrato & ".Campo Obrigatório."
                    lista.Add(critica)
                End If
            End If


            ' From the threshold year onward, specifications 17 and 18 also require the
            ' destination/origin unit type and entity code. Each zero field adds its own message,
            ' so both zero gives two messages. For an earlier ano, neither check runs.
            If (ano >= 2019 And (reg.EspecificacaoVinculo = 17 Or reg.EspecificacaoVinculo = 18)) Then
                If (reg.tipoUnidadeDestinoOrigem = 0) Then
                    Dim critica As New Critica.Critica
                    critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                    ' Unlike the other messages, these two do not end with the "Campo Obrigatório"
                    ' suffix.
                    critica.Mensagem = "Tipo da Unidade Gestora do Destino/Origem é Obrigatório para Especificação do Vínculo 17 ou 18. Matrícula/Contrato " & Matricula & "/" & Contrato
                    lista.Add(critica)
                End If

                If (reg.codigoEnteDestinoOrigem = 0) Then
                    Dim critica As New Critica.Critica
                    critica.Arquivo = "DadosFuncionaisAgentePublicoAtivo.txt"
                    critica.Mensagem = "Código da Entidade Origem/Destino é Obrigatório para Especificação do Vínculo 17 ou 18. Matrícula/Contrato " & Matricula & "/" & Contrato
                    lista.Add(critica)
                End If
            End If
        Next
        ' The file-level afastamento message, when added, comes first, followed by the record
        ' messages in input order.
        Return lista

    End Function


End Class
