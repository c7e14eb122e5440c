' Serves as an entry point called by command name: Executar takes a command string and two
' clsContainer objects and routes the call to one of three private routines, which read their
' inputs from dados and write their results back into dados. SelecionaMatriculas and
' SelecionaMatriculas45 query employees whose acquisition period ends in the month of a given
' Periodo and return them as a single delimited string. CalculoSelMovimento does not run the main
' query itself; it composes SQL text for the caller, either extending an input query with a UNION
' over fixed movements or producing an UPDATE. For calculation type 9 it first checks two
' conditions in the database. Database access goes through clsConexaoBD with the GP system code,
' and errors are shown in a message box and recorded in an ERRO field of retorno.
Imports System.Data.Odbc
Imports Microsoft.VisualBasic.Strings
Imports SULibrary

Public Class clsGPCustomLorvoRia

    ''' <summary>
    ''' System code passed to clsConexaoBD for every command; with a non-empty application path it
    ''' selects GPCETIL.INI in that folder, and otherwise GPJALBENIA.INI in the base directory.
    ''' </summary>
    Public Const constSistema As String = "GP"

#Region "SCRIPTBASE DO MOVIMENTO"

    ''' <summary>
    ''' Gives callers an empty container to fill and pass to Executar as dados or retorno.
    ''' </summary>
    Public Function CriarContainer() As clsContainer
        Return New clsContainer()
    End Function
    ''' <summary>
    ''' Command names are matched exactly, case included; an unknown name returns False without
    ''' touching either container, and otherwise the routine's own Boolean is returned as is.
    ''' </summary>
    Public Function Executar(comando As String, dados As clsContainer, retorno As clsContainer) As Boolean
        Try
            Select Case comando

                '' Publicos
                Case "CalculoSelMovimento"
                    Return CalculoSelMovimento(dados, retorno)

                Case "SelecionaMatriculas"
                    Return SelecionaMatriculas(dados, retorno)

                Case "SelecionaMatriculas45"
                    Return SelecionaMatriculas45(dados, retorno)

                Case Else
                    Return False

            End Select

        Catch ex As Exception
            ' An exception that escapes the called routine is shown, stored in an ERRO field of
            ' retorno, and the call reports False.
            MsgBox(ex.Message)
            retorno.AddField("ERRO", enuContainerDataType.ftString)
            retorno.Insert()
            retorno.FieldByName("ERRO").AsString = ex.Message
            Return False
        End Try
    End Function

#End Region

#Region "METODOS PUBLICOS"

    Private Function SelecionaMatriculas(dados As clsContainer, retorno As clsContainer) As Boolean
        Try
            ' False becomes the result if the Catch runs, since the Catch sets no value of its
            ' own; only the end of the Try returns True.
            SelecionaMatriculas = False

            Dim sSQL As String
            Dim sMatriculas_Contratos As String
            Dim sbanco As String = dados.FieldByName("BaseDados").AsString
            Dim dtPeriodo As Date = dados.FieldByName("Periodo").AsDate
            Dim nrMatriculas As Integer = 0


            ' Selects, once per matricula, contract and name, employees with no dtRescisao,
            ' indicator 3 and CdTipoFerias 1 whose acquisition period ends the day before a date
            ' in the year and month of Periodo. For example, a period ending on the last day of
            ' February matches a Periodo in March. Year and month are inserted as plain numbers,
            ' so the day of Periodo has no effect. Every occurrence of Empresa is then swapped for
            ' the BaseDados name.
            sSQL = "Select distinct F.cdmatricula, " & _
                             "F.sqContrato, " & _
                             "P.NMPESSOA " & _
                             "From Empresa.dbo.PESSOA P " & _
                             "INNER JOIN Empresa.dbo.FUNCIONARIO F " & _
                             " On P.CdPessoa = F.CdPessoa " & _
                             "INNER JOIN Empresa.dbo.INDICADORFUNCIONALFUNCIONARIO I " & _
                             " On I.cdMatricula = F.cdMatricula " & _
                             " And I.SqContrato = F.sqcontrato " & _
                             "INNER Join Empresa.dbo.PERIODOAQUISICAO A " & _
                             " ON A.cdmatricula = F.cdMatricula " & _
                             " And A.SqContrato = F.sqcontrato " & _
                             "where I.cdIndicador = 3 " & _
                             "And F.CdTipoFerias = 1 " & _
                             "And F.dtRescisao Is null " & _
                             "And Year(dateadd(d,1,A.DtFimPeriodo)) = " & Year(dtPeriodo) & " " & _
                             "/* dia seguinte ao ultimo dia Do periodo aquisitivo */ " & _
                             "And Month(dateadd(d,1,A.DtFimPeriodo)) = " & Month(dtPeriodo) & " order by F.cdMatricula"

            '=================================================
            ' REPLACE DO SQL
            '=================================================
            sSQL = Replace(sSQL, "Empresa", sbanco)

            '=================================================
            ' EXECUTANDO SQL NO ODBC
            '=================================================
            Dim PathApp As String = VBLibrary.VB6Methods.App6.Path
            ' App6.Path together with constSistema chooses the INI file that holds the connection
            ' settings; ExecutaSelectDR opens the connection and returns the reader positioned
            ' before the first row.
            Dim drLista As OdbcDataReader = clsConexaoBD.ExecutaSelectDR(clsConexaoBD.MontaComandoSQL(sSQL, constSistema, PathApp))

            '=================================================
            '   Percorrendo o Reader do SQL
            '=================================================
            sMatriculas_Contratos = ""
            nrMatriculas = 0
            If drLista.HasRows Then
                While drLista.Read()
                    nrMatriculas = nrMatriculas + 1
                    ' Each row adds matricula$contrato$name#; two rows 10/1/X and 12/2/Y build
                    ' 10$1$X#12$2$Y#, and the trailing # is cut below to leave 10$1$X#12$2$Y.
                    sMatriculas_Contratos = sMatriculas_Contratos & drLista!cdMatricula & "$" & drLista!sqContrato & "$" & drLista!NMPESSOA & "#"
                End While
            End If

            '=================================================
            '   Removendo último caracter da string
            '=================================================
            If Len(sMatriculas_Contratos) > 0 Then
                ' Only the final # is removed; with no rows the string stays empty, and that empty
                ' string is what the caller receives.
                sMatriculas_Contratos = Left(sMatriculas_Contratos, Len(sMatriculas_Contratos) - 1)
            End If
            If nrMatriculas > 0 Then
                ' The count message appears only when at least one employee was found, so an empty
                ' selection returns without any message.
                MsgBox("Foram selecionadas " & nrMatriculas & " matrícula(s).", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "GARMETIX Customizações")
            End If

            '=================================================
            '   Retornando para o sistema
            '=================================================
            dados.FieldByName("matriculasOutput").AsString = sMatriculas_Contratos

            ' The list goes back to the caller through the matriculasOutput field of dados, so
            ' retorno is left untouched when the routine succeeds.
            Return True

        Catch ex As Exception
            retorno.AddField("ERRO", enuContainerDataType.ftString)
            retorno.Insert()
            retorno.FieldByName("ERRO").AsString = ex.Message
            MsgBox("Erro em GPCustom - Viamão - SelecionaMatriculas: " & vbCrLf & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "GARMETIX Customizações")
        End Try

    End Function

    ''' <summary>
    ''' Same selection and output format as SelecionaMatriculas, except that it filters on
    ''' F.CdTipoFerias = 2 instead of 1 and reaches container fields through Fields rather than
    ''' FieldByName.
    ''' </summary>
    Private Function SelecionaMatriculas45(dados As clsContainer, retorno As clsContainer) As Boolean
        Try
            SelecionaMatriculas45 = False

            Dim sSQL As String
            Dim sMatriculas_Contratos As String
            Dim sbanco As String = dados.Fields("BaseDados").AsString
            Dim dtPeriodo As Date = dados.Fields("Periodo").AsDate
            Dim nrMatriculas As Integer = 0


            ' Apart from CdTipoFerias = 2, this is the same query as in SelecionaMatriculas, with
            ' the same Empresa placeholder and the same year and month test on the day after
            ' DtFimPeriodo.
            sSQL = "Select distinct F.cdmatricula, " & _
                             "F.sqContrato, " & _
                             "P.NMPESSOA " & _
                             "From Empresa.dbo.PESSOA P " & _
                             "INNER JOIN Empresa.dbo.FUNCIONARIO F " & _
                             " On P.CdPessoa = F.CdPessoa " & _
                             "INNER JOIN Empresa.dbo.INDICADORFUNCIONALFUNCIONARIO I " & _
                             " On I.cdMatricula = F.cdMatricula " & _
                             " And I.SqContrato = F.sqcontrato " & _
                             "INNER Join Empresa.dbo.PERIODOAQUISICAO A " & _
                             " ON A.cdmatricula = F.cdMatricula " & _
                             " And A.SqContrato = F.sqcontrato " & _
                             "where I.cdIndicador = 3 " & _
                             "And F.CdTipoFerias = 2 " & _
                             "And F.dtRescisao Is null " & _
                             "And Year(dateadd(d,1,A.DtFimPeriodo)) = " & Year(dtPeriodo) & " " & _
                             "/* dia seguinte ao ultimo dia Do periodo aquisitivo */ " & _
                             "And Month(dateadd(d,1,A.DtFimPeriodo)) = " & Month(dtPeriodo) & " order by F.cdMatricula"

            '=================================================
            ' REPLACE DO SQL
            '=================================================
            sSQL = Replace(sSQL, "Empresa", sbanco)

            '=================================================
            ' EXECUTANDO SQL NO ODBC
            '=================================================
            Dim PathApp As String = VBLibrary.VB6Methods.App6.Path
            Dim drLista As OdbcDataReader = clsConexaoBD.ExecutaSelectDR(clsConexaoBD.MontaComandoSQL(sSQL, constSistema, PathApp))

            '=================================================
            '   Percorrendo o Reader do SQL
            '=================================================
            sMatriculas_Contratos = ""
            nrMatriculas = 0
            If drLista.HasRows Then
                While drLista.Read()
                    nrMatriculas = nrMatriculas + 1
                    ' Lookups by column name build the same matricula$contrato$name# sequence as
                    ' the ! syntax in SelecionaMatriculas.
                    sMatriculas_Contratos = sMatriculas_Contratos & drLista("cdMatricula") & "$" & drLista("sqContrato") & "$" & drLista("NMPESSOA") & "#"
                End While
            End If

            '=================================================
            '   Removendo último caracter da string
            '=================================================
            If Len(sMatriculas_Contratos) > 0 Then
                sMatriculas_Contratos = Left(sMatriculas_Contratos, Len(sMatriculas_Contratos) - 1)
            End If
            If nrMatriculas > 0 Then
                MsgBox("Foram selecionadas " & nrMatriculas & " matrícula(s).", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "GARMETIX Customizações")
            End If

            '=================================================
            '   Retornando para o sistema
            '=================================================
            dados.Fields("matriculasOutput").AsString = sMatriculas_Contratos

            ' As in SelecionaMatriculas, the result leaves through matriculasOutput in dados, and
            ' False remains the result if the Catch runs.
            Return True

        Catch ex As Exception
            retorno.AddField("ERRO", enuContainerDataType.ftString)
            retorno.Insert()
            retorno.Fields("ERRO").AsString = ex.Message
            MsgBox("Erro em GPCustom - Viamão - SelecionaMatriculas45: " & vbCrLf & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "GARMETIX Customizações")
        End Try

    End Function

    ''' <summary>
    ''' Produces SQL text rather than query results: it reads the caller's query and parameters from
    ''' dados, composes a new statement chosen by tpSelecao, and writes it to dsSQLOutput, while the
    ''' tpCalculo 9 branch can stop early with an empty output.
    ''' </summary>
    Private Function CalculoSelMovimento(dados As clsContainer, retorno As clsContainer) As Boolean
        Try
            '=================================================
            '   Declarando e carregando parametros de entrada
            '=================================================
            Dim tpSelecao As String = dados.Fields("tpSelecao").AsString
            Dim dsSQLInput As String = dados.Fields("dsSQLInput").AsString
            ' The incoming dsSQLOutput is kept so that a tpSelecao with no matching case writes
            ' the same value back at the end.
            Dim dsSQLOutput As String = dados.Fields("dsSQLOutput").AsString
            ' tpCalculo is read as text and converted implicitly to Integer, so a non-numeric
            ' value throws here and ends in the Catch with False.
            Dim tpCalculo As Integer = dados.Fields("tpCalculo").AsString
            Dim cdVerba As String = dados.Fields("cdVerba").AsString
            Dim dtCalculo As String = dados.FieldByName("dtCalculo").AsString
            Dim cdMatricula As String = dados.FieldByName("cdMatricula").AsString
            Dim sqContrato As String = dados.FieldByName("sqContrato").AsString
            ' nmTabela is used only by the UPDATE case, where it is inserted as the table name
            ' exactly as given.
            Dim nmTabela As String = dados.FieldByName("nmTabela").AsString  ''Funcionario

            '=================================================
            '=================================================
            ' Declarando e carregando parametros de "Saida"
            Dim dsSQLNovo As String

            'Bancos de dados
            Dim sBanco As String = dados.FieldByName("BaseDados").AsString

            '=================================================
            ' ALTERANDO O SELECT
            '=================================================
            If tpCalculo = 9 Then
                Dim sSQL As String
                Dim sDataPeriodoInicial As String

                ' PERIODO DE CONCESSÃO
                sSQL = "SELECT Convert(varchar(10), MAX(DtInicioConcessao), 121) as Data FROM Empresa.dbo.PERIODOCONCESSAO (nolock) "
                ' The lower bound is the first day of the current month, built on the server from
                ' getdate() as year-month-1 text; MAX picks the latest concession start on or
                ' after it, and style 121 cut to ten characters gives yyyy-mm-dd.
                sSQL = sSQL & "WHERE cdMatricula = ? AND sqContrato = ? "
                sSQL = sSQL & "AND dtInicioConcessao >= convert(varchar,year(getdate())) + '-' +  convert(varchar,month(getdate())) + '-' +  convert(varchar,1)"

                '=================================================
                ' REPLACE DO SQL
                '=================================================
                sSQL = Replace(sSQL, "Empresa", sBanco)

                '=================================================
                ' EXECUTANDO SQL NO ODBC
                '=================================================
                Dim PathApp As String = VBLibrary.VB6Methods.App6.Path
                Dim cmdConcessao As OdbcCommand = clsConexaoBD.MontaComandoSQL(sSQL, constSistema, PathApp)
                ' The two ? placeholders are bound in order, matricula first and then contract.
                cmdConcessao.Parameters.AddWithValue("cdMatricula", cdMatricula)
                cmdConcessao.Parameters.AddWithValue("sqContrato", sqContrato)
                Dim drLista As OdbcDataReader = clsConexaoBD.ExecutaSelectDR(cmdConcessao)

                'Abre o Recordset e posiciona no primeiro registro
                If drLista.HasRows Then
                    ' Only the first row is read, and its date text is kept to match dtInicioMovto
                    ' in the next query.
                    drLista.Read()
                    sDataPeriodoInicial = drLista!Data.ToString
                Else
                    ' When no concession row comes back, the output is an empty dsSQLOutput with
                    ' True: the caller gets no SQL to run, and this is not treated as an error.
                    dados.Fields("dsSQLOutput").AsString = ""
                    Return True
                End If

                ' REGRA SO BUSCA SE TIVER MOVTO 1207
                sSQL = "SELECT * FROM Empresa.dbo.MovimentoFixo (nolock) "
                sSQL = sSQL & "WHERE cdMatricula = ? AND sqContrato = ? "
                ' Type 9 continues only if the employee has a fixed movement of verba 1207 that
                ' starts exactly on that concession date.
                sSQL = sSQL & "AND cdVerba = 1207 AND dtInicioMovto = ?"

                '=================================================
                ' REPLACE DO SQL
                '=================================================
                sSQL = Replace(sSQL, "Empresa", sBanco)

                '=================================================
                ' EXECUTANDO SQL NO ODBC
                '=================================================
                Dim cmdMovimento As OdbcCommand = clsConexaoBD.MontaComandoSQL(sSQL, constSistema, PathApp)
                cmdMovimento.Parameters.AddWithValue("cdMatricula", cdMatricula)
                cmdMovimento.Parameters.AddWithValue("sqContrato", sqContrato)
                ' The third positional parameter is the date text from the first query, compared
                ' with dtInicioMovto.
                cmdMovimento.Parameters.AddWithValue("dtInicioMovto", sDataPeriodoInicial)
                drLista = clsConexaoBD.ExecutaSelectDR(cmdMovimento)

                ' Without such a movement, the output is emptied the same way and the routine ends
                ' with True.
                If Not drLista.HasRows Then
                    dados.Fields("dsSQLOutput").AsString = ""
                    Return True
                End If

            End If

            ' tpSelecao must match one of the labels exactly, including the space after the colon.
            Select Case tpSelecao

                Case "MovtoTemFixo: MovimentoFixo_Historico"

                    ' The added rows come from MovimentoFixo_Historico, with DtFinalValidade moved
                    ' one year later and NrOcorrencia raised by 12. The 21 columns mirror the
                    ' select list of dsSQLInput so that the UNION lines up. Only verbas with
                    ' incidence 3019 and concessions in situation C or P take part.
                    dsSQLOutput = "Select M.CdMatricula,M.SqContrato,M.CdVerba,M.TpCalculo,M.DtInicioMovto,M.dtInicioSimulado,"
                    dsSQLOutput = dsSQLOutput & "M.DtInicioValidade,dateadd(YEAR,1,M.DtFinalValidade) AS DtFinalValidade,M.VlMovimento,M.vlSimulado,"
                    dsSQLOutput = dsSQLOutput & "M.vlAnterior,M.NrOcorrencia + 12 AS NrOcorrencia,M.NrOcorrido,M.InSuspenso,M.inVlIntegralProp,"
                    dsSQLOutput = dsSQLOutput & "M.in13Slr,M.inFerias,M.inIncidencia,M.inRescisao,M.nrCPF,0 as nrMesesSuspensao From MovimentoFixo_Historico M (nolock) "
                    dsSQLOutput = dsSQLOutput & "INNER JOIN VERBAINCIDENCIA V (nolock) "
                    dsSQLOutput = dsSQLOutput & "ON V.cdVerba = M.CdVerba "
                    dsSQLOutput = dsSQLOutput & "AND V.cdIncidencia = 3019 "
                    dsSQLOutput = dsSQLOutput & "INNER JOIN PERIODOCONCESSAO C (nolock) "
                    dsSQLOutput = dsSQLOutput & "ON C.CdMatricula = M.CdMatricula "
                    dsSQLOutput = dsSQLOutput & "AND C.SqContrato = M.SqContrato "
                    dsSQLOutput = dsSQLOutput & "AND C.InSituacaoConcessao IN ('C','P') "
                    ' The competence date is placed between # marks, and matricula and contract go
                    ' in as bare values without quotes, so both must already be numeric text.
                    dsSQLOutput = dsSQLOutput & "where M.dtCompetencia = #" & dtCalculo & "#"
                    dsSQLOutput = dsSQLOutput & " and (M.CdMatricula=" & cdMatricula & " and M.SqContrato=" & sqContrato & ")"
                    ' An empty or "0" cdVerba means all verbas; any other value narrows the query
                    ' to that single verba.
                    If Not (cdVerba = "" Or cdVerba = "0") Then
                        dsSQLOutput = dsSQLOutput & " and M.cdVerba = " & cdVerba
                    End If
                    dsSQLOutput = dsSQLOutput & " and TpCalculo=" & tpCalculo
                    ' These filters drop suspended movements, movements whose occurrences are used
                    ' up and movements ending before the concession's payroll date. They test the
                    ' stored column values, not the raised NrOcorrencia or extended
                    ' DtFinalValidade from the select list.
                    dsSQLOutput = dsSQLOutput & " and (InSuspenso <> 'S')"
                    dsSQLOutput = dsSQLOutput & " and (nrOcorrido < nrOcorrencia)"
                    dsSQLOutput = dsSQLOutput & " and DtFinalValidade >= C.DtPgtoFolha"

                    ' ------------------------------------------------------------
                    ' Criando SQL excluindo verbas que NAO tem na primeira parte
                    ' ------------------------------------------------------------
                    dsSQLNovo = Replace(dsSQLInput, " CdMatricula, SqContrato, CdVerba, TpCalculo, DtInicioMovto, dtInicioSimulado, DtInicioValidade, DtFinalValidade, VlMovimento, vlSimulado, vlAnterior, NrOcorrencia, nrOcorrido, InSuspenso, inVlIntegralProp, in13Slr, inFerias, inIncidencia, inRescisao, nrCPF,nrMesesSuspensao", "cdVerba")
                    ' Only the part before the first UNION is used: for an input like Select
                    ' <columns> From T UNION Select ..., the NOT IN gets Select cdVerba From T, so
                    ' verbas already in that part are not added again. With no UNION, InStr gives
                    ' 0, Left gets -1 and throws, which ends in the Catch.
                    Dim posU As Integer = InStr(dsSQLNovo, "UNION")
                    dsSQLOutput = dsSQLOutput & " and M.cdVerba NOT IN (" & Left(dsSQLNovo, posU - 1) & ")"

                    ' The final shape is the caller's query, then UNION, then the new rows, and
                    ' UNION also drops duplicate rows across both parts.
                    dsSQLOutput = dsSQLInput & " UNION " & dsSQLOutput

                ' Built the same way as the history case, but on the current MovimentoFixo table
                ' and without the competence-date filter.
                Case "MovtoTemFixo: MovimentoFixo"
                    dsSQLOutput = "Select M.CdMatricula,M.SqContrato,M.CdVerba,M.TpCalculo,M.DtInicioMovto,M.dtInicioSimulado,"
                    dsSQLOutput = dsSQLOutput & "M.DtInicioValidade,dateadd(YEAR,1,M.DtFinalValidade) AS DtFinalValidade,M.VlMovimento,M.vlSimulado,"
                    dsSQLOutput = dsSQLOutput & "M.vlAnterior,M.NrOcorrencia + 12 AS NrOcorrencia,M.NrOcorrido,M.InSuspenso,M.inVlIntegralProp,"
                    dsSQLOutput = dsSQLOutput & "M.in13Slr,M.inFerias,M.inIncidencia,M.inRescisao,M.nrCPF,0 as nrMesesSuspensao "
                    dsSQLOutput = dsSQLOutput & "From MovimentoFixo M (nolock) "
                    dsSQLOutput = dsSQLOutput & "INNER JOIN VERBAINCIDENCIA V (nolock) "
                    dsSQLOutput = dsSQLOutput & "ON V.cdVerba = M.CdVerba "
                    dsSQLOutput = dsSQLOutput & "AND V.cdIncidencia = 3019 "
                    dsSQLOutput = dsSQLOutput & "INNER JOIN PERIODOCONCESSAO C (nolock) "
                    dsSQLOutput = dsSQLOutput & "ON C.CdMatricula = M.CdMatricula "
                    dsSQLOutput = dsSQLOutput & "AND C.SqContrato = M.SqContrato "
                    dsSQLOutput = dsSQLOutput & "AND C.InSituacaoConcessao IN ('C','P') "
                    dsSQLOutput = dsSQLOutput & " Where (M.CdMatricula=" & cdMatricula & " and M.SqContrato=" & sqContrato & ")"
                    If Not (cdVerba = "" Or cdVerba = "0") Then
                        dsSQLOutput = dsSQLOutput & " and M.cdVerba = " & cdVerba
                    End If
                    dsSQLOutput = dsSQLOutput & " and TpCalculo=" & tpCalculo
                    dsSQLOutput = dsSQLOutput & " and (InSuspenso <> 'S')"
                    dsSQLOutput = dsSQLOutput & " and (nrOcorrido < nrOcorrencia)"
                    dsSQLOutput = dsSQLOutput & " and DtFinalValidade >= C.DtPgtoFolha"

                    ' ------------------------------------------------------------
                    ' Criando SQL excluindo verbas que NAO tem na primeira parte
                    ' ------------------------------------------------------------
                    dsSQLNovo = Replace(dsSQLInput, " CdMatricula, SqContrato, CdVerba, TpCalculo, DtInicioMovto, dtInicioSimulado, DtInicioValidade, DtFinalValidade, VlMovimento, vlSimulado, vlAnterior, NrOcorrencia, nrOcorrido, InSuspenso, inVlIntegralProp, in13Slr, inFerias, inIncidencia, inRescisao, nrCPF,nrMesesSuspensao", "cdVerba")
                    Dim posU As Integer = InStr(dsSQLNovo, "UNION")
                    ' Relies on dsSQLInput containing UNION in the same way as the history case.
                    dsSQLOutput = dsSQLOutput & " and M.cdVerba NOT IN (" & Left(dsSQLNovo, posU - 1) & ")"

                    dsSQLOutput = dsSQLInput & " UNION " & dsSQLOutput

                Case "TabelaValidaCarrega: MovimentoFixo"
                    ' Builds an UPDATE that sets TemMovFix = 1 on every row of nmTabela whose
                    ' matricula and contract have at least one non-suspended MovimentoFixo row;
                    ' dsSQLInput plays no part in this case.
                    dsSQLOutput = "UPDATE " & nmTabela & " set TemMovFix = 1 Where exists (Select MovimentoFixo.cdMatricula from MovimentoFixo"
                    dsSQLOutput = dsSQLOutput & " Where (MovimentoFixo.cdMatricula = " & nmTabela & ".cdMatricula"
                    dsSQLOutput = dsSQLOutput & " and MovimentoFixo.sqContrato = " & nmTabela & ".sqContrato)"
                    dsSQLOutput = dsSQLOutput & " and (MovimentoFixo.InSuspenso <> 'S'))"

                ' Any other label leaves dsSQLOutput as it was read from dados.
                Case Else

            End Select

            ' The only place where the composed SQL is written back; the tpCalculo 9 exits above
            ' write their empty string themselves.
            dados.Fields("dsSQLOutput").AsString = dsSQLOutput

        Catch ex As Exception
            ' The failure is recorded in retorno's ERRO field and shown, and False tells Executar
            ' that no SQL was produced, with dsSQLOutput keeping whatever it held before.
            retorno.AddField("ERRO", enuContainerDataType.ftString)
            retorno.Insert()
            retorno.Fields("ERRO").AsString = ex.Message
            MsgBox("Erro em GPCustom - Viamão: " & vbCrLf & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "GARMETIX Customizações")
            Return False
        End Try

        Return True

    End Function

#End Region

#Region "METODOS PRIVADOS"

    ''' <summary>
    ''' Appends one block to Log_CalculoFerias.log in App6.Path, creating the file if it does not
    ''' exist: a header, Parm1, a blank line, a second header, Parm2 and another blank line.
    ''' </summary>
    Private Sub GeraLog(Parm1 As String, Parm2 As String)
        Dim SW As New System.IO.StreamWriter(VBLibrary.VB6Methods.App6.Path & "\Log_CalculoFerias.log", True)
        SW.WriteLine("SQL Original/Erro:")
        SW.WriteLine(Parm1)
        SW.WriteLine("")
        SW.WriteLine("SQL Nova/Descrição Erro:")
        SW.WriteLine(Parm2)
        SW.WriteLine("")

        ' Close flushes the buffered lines to the file and releases it.
        SW.Close()

    End Sub

#End Region


End Class
