' Builds SQL text and sets the shared lookup-grid globals (glbConnect, glbTituloConsulta,
' glbCampo, glbNomeColunas, glbTamanhoColunas, glbRetorno) so that Movimento sequences of empenhos
' and subempenhos can be browsed through supConsultaTabela2, sugConsultaTabela or
' supConsultaTabelaContainer. The display routines receive no column settings as arguments, so
' each consultation method assigns those globals before it makes the display call. The remaining
' methods are lookups and rules for liquidation documents: whether a subempenho exists, órgão and
' unidade for a despesa, blocked months, duplicate document numbers, and per-UF maximum lengths
' for document fields. Most database checks run one query through supConsultaSQL and report True
' when the recordset has a row, so a failed query and an empty result both give False.
Option Strict Off
Option Explicit On

Imports System.Linq
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Class clsDoctoLiquidacao

    ''' <summary>
    ''' Only returns SQL and runs nothing. Integers are concatenated as plain digits, and the
    ''' empenho number is quoted with each single quote doubled, so O'1 becomes 'O''1'. Any
    ''' parTipoLiquidacao other than the two branches below, such as extra-orçamentária, adds no
    ''' movement-type filter, so every Movimento row of that empenho is returned.
    ''' </summary>
    Public Function funMontarSQLSubEmpenhos(ByVal parIdEmpenho As Integer,
                                            ByVal parCdUg As Integer,
                                            ByVal parAnoEmissao As Integer,
                                            ByVal parNrEmpenho As String,
                                            ByVal parTipoLiquidacao As TipoLiquidacaoEnum) As String

        ' The CASE turns the idEstorno flag into the text Sim or Não, and the grid shows that text
        ' in its Anulação column.
        funMontarSQLSubEmpenhos = "SELECT nrEmpenho" & vbCrLf &
            "                        , nrSequenciaSubempenho" & vbCrLf &
            "                        , nrSequenciaSistema" & vbCrLf &
            "                        , nrSequencia" & vbCrLf &
            "                        , dtMovimento" & vbCrLf &
            "                        , vlMovimento" & vbCrLf &
            "                        , CASE WHEN idEstorno = 1 THEN 'Sim' ELSE 'Não' END as idEstorno" & vbCrLf &
            "                    FROM Movimento" & vbCrLf &
            "                     WHERE idEmpenho = " & parIdEmpenho &
            " AND cdUnidadeGestora = " & parCdUg &
            " AND dtAnoEmissao = " & parAnoEmissao &
            " AND nrEmpenho = '" & Replace(parNrEmpenho, "'", "''") & "'"

        ' For orçamentária only the movement type is tested. For restos each movement type is
        ' accepted only together with its own cdHistoricoSistema code, and one pair has the same
        ' type as the orçamentária filter, so those rows are told apart by the historico code.
        If parTipoLiquidacao = TipoLiquidacaoEnum.Liquidacao_Orcamentaria Then
            funMontarSQLSubEmpenhos = funMontarSQLSubEmpenhos &
                " AND (cdTipoMovimento = 440 or cdTipoMovimento = 441)"

        ElseIf parTipoLiquidacao = TipoLiquidacaoEnum.Liquidacao_Restos_a_Pagar Then
            'pega tb as liquidações de anos anteriores
            funMontarSQLSubEmpenhos = funMontarSQLSubEmpenhos &
                " AND ((cdTipoMovimento = 443 AND cdHistoricoSistema = 534)" & vbCrLf &
                "                          OR (cdTipoMovimento = 440 And cdHistoricoSistema = 540)" & vbCrLf &
                "                          OR (cdTipoMovimento = 444 AND cdHistoricoSistema = 535)" & vbCrLf &
                "                          OR (cdTipoMovimento = 441 AND cdHistoricoSistema = 541))"
        End If

        ' ORDER BY is appended after every optional filter because SQL needs all WHERE conditions
        ' before it. Any new filter must go above this line. The first key keeps normal rows and
        ' anulação rows in separate groups, ordered by subempenho and then sequence within each
        ' group.
        funMontarSQLSubEmpenhos = funMontarSQLSubEmpenhos &
           " ORDER BY idEstorno, nrSequenciaSubempenho, nrSequencia"

    End Function


    ''' <summary>
    ''' Returns True when at least one Subempenho row matches. A parNrSubEmpenho of zero or less
    ''' leaves out the subempenho filter, so any subempenho of the empenho counts.
    ''' </summary>
    Public Function funExisteSubempenhos(ByVal parCdUg As Integer,
                                         ByVal parAnoEmissao As Integer,
                                         ByVal parNrEmpenho As String,
                                         ByVal parNrSubEmpenho As Integer,
                                         ByVal parDatabaseMovto As DAODatabase) As Boolean

        Dim rst As DAORecordset = Nothing
        Dim strSQL As String

        ' The trimmed empenho number is left-padded with zeros to six characters before it is
        ' quoted, so " 123 " is compared as '000123'. funMontarSQLSubEmpenhos and
        ' funObterSQLSubEmpenhos use the number as given, without padding.
        strSQL = "SELECT * FROM Subempenho" & vbCrLf &
                 "                    WHERE cdUnidadeGestora = " & parCdUg &
                 vbCrLf & "                      AND dtAnoEmissao = " & parAnoEmissao &
                 vbCrLf & "                      AND nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(parNrEmpenho)), "0") & Replace(Trim(parNrEmpenho), "'", "''") & "'"

        If parNrSubEmpenho > 0 Then
            strSQL = strSQL & " AND NrSequenciaSubempenho = " & parNrSubEmpenho
        End If

        ' A failed query returns False here, before rst is read.
        If supConsultaSQL(strSQL, 0, parDatabaseMovto, rst) = False Then
            funExisteSubempenhos = False
            Exit Function
        End If

        If rst.EOF Then
            funExisteSubempenhos = False
        Else
            funExisteSubempenhos = True
        End If
    End Function

    ''' <summary>
    ''' Opens the subempenho movement grid for one empenho. It uses the same filters as
    ''' funMontarSQLSubEmpenhos and puts parComplementoTitulo at the end of the fixed title.
    ''' </summary>
    Public Sub subConsultaSubEmpenhos(ByVal parDataBaseMovto As DAODatabase,
                                      ByVal parComplementoTitulo As String,
                                      ByVal parIdEmpenho As Integer,
                                      ByVal parCdUg As Integer,
                                      ByVal parAnoEmissao As Integer,
                                      ByVal parNrEmpenho As String,
                                      ByVal parTipoLiquidacao As TipoLiquidacaoEnum)

        ' The connection comes from the Connect string of the passed database, and glbNomeDatabase
        ' is emptied.
        glbConnect = parDataBaseMovto.Connect
        glbNomeDatabase = ""
        glbTituloConsulta = "Sequências de Movimento - Subempenho" & parComplementoTitulo
        glbNomeTabela = "Movimento"
        glbCampo = "@nrSequenciaSubempenho nrSequencia nrSequenciaSistema dtMovimento vlMovimento idEstorno"
        glbNomeColunas = "[Subempenho] [Sequência] [Seq. Sistema] [Data] [Valor] [Anulação]"
        glbTamanhoColunas = "12 9 9 12 20"
        ' The return list puts idEstorno first and adds nrSequenciaSistema, in a different order
        ' from the displayed fields in glbCampo, so code that reads the returned values must
        ' follow this order.
        glbRetorno = "idEstorno nrSequenciaSubempenho nrSequencia nrSequenciaSistema dtMovimento vlMovimento"
        supConsultaTabela2(String.Empty, funMontarSQLSubEmpenhos(parIdEmpenho, parCdUg, parAnoEmissao, parNrEmpenho, parTipoLiquidacao), 0, Nothing)

    End Sub

    ''' <summary>
    ''' The query builder is chosen by glbUFPrefeitura, and only RO and PA have one. Each builder
    ''' returns the SQL and also sets the title and column globals. For any other UF those globals
    ''' are not assigned here, and sugConsultaTabela receives an empty query.
    ''' </summary>
    Public Sub subTelaConsultaEmpenhos(ByVal parDataBaseMovto As DAODatabase,
                                        ByVal parCdUg As Integer,
                                        ByVal parAnoEmissao As Integer,
                                        ByVal parEstorno As Integer)

        Dim strSQL As String

        glbConnect = parDataBaseMovto.Connect
        glbNomeDatabase = ""
        glbNomeTabela = "Movimento"
        ' The builder has to run before sugConsultaTabela, because the title and column globals
        ' are set inside the builder.
        If glbUFPrefeitura = "RO" Then
            strSQL = FunConsultaEmpenhoRO(parCdUg, parAnoEmissao, parEstorno)
        ElseIf glbUFPrefeitura = "PA" Then
            strSQL = FunConsultaEmpenhoPA(parCdUg, parAnoEmissao, parEstorno)
        Else
            strSQL = ""
        End If
        sugConsultaTabela(strSQL)

    End Sub

    ''' <summary>
    ''' parEstorno picks one of four fixed queries, all with idEmpenho = 1: 0 liquidation, 1 estorno
    ''' or anulação, 2 restos liquidation, 3 restos estorno. Any other value returns an empty string
    ''' and leaves the grid globals untouched.
    ''' </summary>
    Private Function FunConsultaEmpenhoRO(ByVal parCdUg As Integer, ByVal parAnoEmissao As Integer, ByVal parEstorno As Integer) As String
        If parEstorno = 0 Then
            glbTituloConsulta = "Sequências do Movimento - Liquidação/Subempenho"
            glbCampo = "nrEmpenho nrSequenciaSubempenho nrSequencia dtMovimento vlMovimento"
            glbNomeColunas = "[Empenho] [Subempenho] [Sequência] [Data] [Valor]"
            glbTamanhoColunas = "9 12 9 12 17"
            glbRetorno = "nrEmpenho nrSequenciaSubempenho nrSequencia dtMovimento vlMovimento"
            ' String.Format puts parCdUg into {0} and parAnoEmissao into {1}, so a cdUg of 12
            ' gives "cdUnidadeGestora = 12". Branches 2 and 3 concatenate the integers instead,
            ' which gives the same digits.
            FunConsultaEmpenhoRO = String.Format("SELECT nrEmpenho" & vbCrLf & _
                                            "                           , nrSequenciaSubempenho " & vbCrLf & _
                                            "                           , nrSequencia " & vbCrLf & _
                                            "                           , dtMovimento " & vbCrLf & _
                                            "                           , vlMovimento" & vbCrLf & _
                                            "                      FROM Movimento" & vbCrLf & _
                                            "                     WHERE idEmpenho = 1" & vbCrLf & _
                                            "                       AND cdUnidadeGestora = {0}" & vbCrLf & _
                                            "                       AND dtAnoEmissao = {1}" & vbCrLf & _
                                            "                       AND (cdTipoMovimento = 443 OR cdTipoMovimento = 440)" & vbCrLf & _
                                            "                     ORDER BY nrEmpenho, nrSequenciaSubempenho, nrSequencia", _
                                            parCdUg, _
                                            parAnoEmissao)

        ElseIf parEstorno = 1 Then
            ' This estorno variant shows nrSequenciaSistema as an extra column, so it has six
            ' widths where the liquidation variant has five.
            glbTituloConsulta = "Sequências do Movimento - Estorno/Anulação Subempenho"
            glbCampo = "nrEmpenho nrSequenciaSubempenho nrSequencia nrSequenciaSistema dtMovimento vlMovimento"
            glbNomeColunas = "[Empenho] [Subempenho] [Sequência] [Seq. Sistema] [Data] [Valor]"
            glbTamanhoColunas = "9 12 9 10 12 17"
            glbRetorno = "nrEmpenho nrSequenciaSubempenho nrSequencia dtMovimento vlMovimento"
            FunConsultaEmpenhoRO = String.Format("SELECT nrEmpenho" & vbCrLf & _
                                            "                            , nrSequenciaSubempenho" & vbCrLf & _
                                            "                            , nrSequencia" & vbCrLf & _
                                            "                            , nrSequenciaSistema" & vbCrLf & _
                                            "                            , dtMovimento" & vbCrLf & _
                                            "                            , vlMovimento" & vbCrLf & _
                                            "                       FROM Movimento" & vbCrLf & _
                                            "                      WHERE idEmpenho = 1" & vbCrLf & _
                                            "                        AND cdUnidadeGestora = {0}" & vbCrLf & _
                                            "                        AND dtAnoEmissao = {1}" & vbCrLf & _
                                            "                        AND (cdTipoMovimento = 441 OR cdTipoMovimento = 444)" & vbCrLf & _
                                            "                      ORDER BY nrEmpenho, nrSequenciaSubempenho, nrSequencia", _
                                            parCdUg, _
                                            parAnoEmissao)
        ElseIf parEstorno = 2 Then

            ' The restos variants add the issue year as the first column, five wide, and sort by
            ' year first. Each movement type is still paired with a historico code, as in the
            ' restos filter of funMontarSQLSubEmpenhos.
            glbTituloConsulta = "Sequências do Movimento - Liquidação Restos"
            glbCampo = "dtAnoEmissao nrEmpenho nrSequenciaSubempenho nrSequencia dtMovimento vlMovimento"
            glbNomeColunas = "[Ano] [Empenho] [Subempenho] [Sequência] [Data] [Valor]"
            glbTamanhoColunas = "5 9 12 9 12 17"
            glbRetorno = "dtAnoEmissao nrEmpenho nrSequenciaSubempenho nrSequencia dtMovimento vlMovimento"

            FunConsultaEmpenhoRO = "SELECT dtAnoEmissao" & vbCrLf & _
                "                            , nrEmpenho" & vbCrLf & _
                "                            , nrSequenciaSubempenho" & vbCrLf & _
                "                            , nrSequencia" & vbCrLf & _
                "                            , dtMovimento" & vbCrLf & _
                "                            , vlMovimento" & vbCrLf & _
                "                       FROM Movimento" & vbCrLf & _
                "                      WHERE idEmpenho = 1" & vbCrLf & _
                "                        AND cdUnidadeGestora = " & parCdUg & vbCrLf & _
                "                        AND dtAnoEmissao = " & parAnoEmissao & vbCrLf & _
                "                        AND ((cdTipoMovimento = 443 AND cdHistoricoSistema = 534)" & vbCrLf & _
                "                              OR (cdTipoMovimento = 440 AND cdHistoricoSistema = 540))" & vbCrLf & _
                "                      ORDER BY dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, nrSequencia"
        ElseIf parEstorno = 3 Then

            ' This is the estorno counterpart of the restos query, using the other two type and
            ' historico pairs.
            glbTituloConsulta = "Sequências do Movimento - Estorno Liquidação Restos"
            glbCampo = "dtAnoEmissao nrEmpenho nrSequenciaSubempenho nrSequencia nrSequenciaSistema dtMovimento vlMovimento"
            glbNomeColunas = "[Ano] [Empenho] [Subempenho] [Sequência] [Seq. Sistema] [Data] [Valor]"
            glbTamanhoColunas = "5 9 12 9 10 12 17"
            glbRetorno = "dtAnoEmissao nrEmpenho nrSequenciaSubempenho nrSequencia nrSequenciaSistema dtMovimento vlMovimento"

            FunConsultaEmpenhoRO = "SELECT dtAnoEmissao" & vbCrLf & _
                "                            , nrEmpenho" & vbCrLf & _
                "                            , nrSequenciaSubempenho" & vbCrLf & _
                "                            , nrSequencia" & vbCrLf & _
                "                            , nrSequenciaSistema" & vbCrLf & _
                "                            , dtMovimento" & vbCrLf & _
                "                            , vlMovimento" & vbCrLf & _
                "                       FROM Movimento" & vbCrLf & _
                "                      WHERE idEmpenho = 1" & vbCrLf & _
                "                        AND cdUnidadeGestora = " & parCdUg & vbCrLf & _
                "                        AND dtAnoEmissao = " & parAnoEmissao & vbCrLf & _
                "                        AND ((cdTipoMovimento = 444 AND cdHistoricoSistema = 535)" & vbCrLf & _
                "                              OR (cdTipoMovimento = 441 AND cdHistoricoSistema = 541))" & vbCrLf & _
                "                      ORDER BY dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, nrSequencia"
        Else
            ' Nothing is assigned to the grid globals in this case.
            FunConsultaEmpenhoRO = ""
        End If


    End Function

    ''' <summary>
    ''' Has no As clause, so it returns Object, and the caller stores that in a String. There are
    ''' only two cases: 0 gives the liquidation query, and any other value (1, 2, 3 or more) gives
    ''' the estorno query. Restos values therefore do not get a restos query for PA as they do for
    ''' RO. The subempenho column width here is 9, not 12.
    ''' </summary>
    Private Function FunConsultaEmpenhoPA(ByVal parCdUg As Integer, ByVal parAnoEmissao As Integer, ByVal parEstorno As Integer)
        If parEstorno = 0 Then
            glbTituloConsulta = "Sequências do Movimento - Liquidação/Subempenho"
            glbCampo = "nrEmpenho nrSequenciaSubempenho nrSequencia dtMovimento vlMovimento"
            glbNomeColunas = "[Empenho] [Subempenho] [Sequência] [Data] [Valor]"
            glbTamanhoColunas = "9 9 9 12 17"
            glbRetorno = "nrEmpenho nrSequenciaSubempenho nrSequencia dtMovimento vlMovimento"
            FunConsultaEmpenhoPA = String.Format("SELECT nrEmpenho, nrSequenciaSubempenho, nrSequencia, dtMovimento, vlMovimento" & vbCrLf & _
                                            "                       FROM Movimento" & vbCrLf & _
                                            "                      WHERE idEmpenho = 1" & vbCrLf & _
                                            "                        AND cdUnidadeGestora = {0}" & vbCrLf & _
                                            "                        AND dtAnoEmissao = {1}" & vbCrLf & _
                                            "                        AND (cdTipoMovimento = 443 OR cdTipoMovimento = 440)" & vbCrLf & _
                                            "                      ORDER BY nrEmpenho, nrSequenciaSubempenho, nrSequencia", _
                                            parCdUg, _
                                            parAnoEmissao)
        Else
            glbTituloConsulta = "Sequências do Movimento - Estorno/Anulação Subempenho"
            glbCampo = "nrEmpenho nrSequenciaSubempenho nrSequencia nrSequenciaSistema dtMovimento vlMovimento"
            glbNomeColunas = "[Empenho] [Subempenho] [Sequência] [Seq. Sistema] [Data] [Valor]"
            glbTamanhoColunas = "9 9 9 10 12 17"
            glbRetorno = "nrEmpenho nrSequenciaSubempenho nrSequencia nrSequenciaSistema dtMovimento vlMovimento"
            FunConsultaEmpenhoPA = String.Format("SELECT nrEmpenho, nrSequenciaSubempenho, nrSequencia" & vbCrLf & _
                                            "                            , nrSequenciaSistema, dtMovimento, vlMovimento" & vbCrLf & _
                                            "                       FROM Movimento" & vbCrLf & _
                                            "                      WHERE idEmpenho = 1" & vbCrLf & _
                                            "                        AND cdUnidadeGestora = {0}" & vbCrLf & _
                                            "                        AND dtAnoEmissao = {1}" & vbCrLf & _
                                            "                        AND (cdTipoMovimento = 441 Or cdTipoMovimento = 444)" & vbCrLf & _
                                            "                      ORDER BY nrEmpenho, nrSequenciaSubempenho, nrSequencia", _
                                            parCdUg, _
                                            parAnoEmissao)
        End If
    End Function


    ''' <summary>
    ''' The rows come from one of two sources. When parEmpenhos is Nothing, the SQL is built by
    ''' funObterSQLEmpenhos and sent to supConsultaTabela2. Otherwise the given container is
    ''' displayed and no SQL is built. Both paths pass the same 7000 argument.
    ''' </summary>
    Public Sub subConsultarEmpenhos(ByVal parTipoLiquidacao As TipoLiquidacaoEnum,
                                    ByVal parUFPrefeitura As String,
                                    ByVal parCdUg As Integer,
                                    ByVal parDtMovimento As Date,
                                    ByVal parAnoEmissao As Integer,
                                    ByVal parIdEmpenho As Integer,
                                    ByVal parDataBaseMovto As DAODatabase,
                                    ByVal parEmpenhos As SULibrary.clsContainer,
                                    ByVal parnrEmpenho As String,
                                    ByVal parnrSubEmpenho As Int16)

        Dim strSQL As String = ""

        ' strSQL stays empty when a container is supplied, and it is only used under the same
        ' condition at the end.
        If parEmpenhos Is Nothing Then
            strSQL = funObterSQLEmpenhos(parTipoLiquidacao,
                                        parUFPrefeitura,
                                        parCdUg,
                                        parDtMovimento,
                                        parAnoEmissao,
                                        parIdEmpenho,
                                        parnrEmpenho,
                                        parnrSubEmpenho)
        End If


        glbNomeDatabase = ""
        glbConnect = parDataBaseMovto.Connect

        ' The title is appended to the current glbTituloConsulta, so a prefix a caller sets
        ' beforehand is kept: "Fornecedor - " becomes "Fornecedor - Sequências do Movimento de
        ' Restos". The fallback branch replaces the title instead.
        If parTipoLiquidacao = TipoLiquidacaoEnum.Liquidacao_Orcamentaria Then
            glbTituloConsulta = glbTituloConsulta & "Sequências do Movimento Orçamentário"
        ElseIf parTipoLiquidacao = TipoLiquidacaoEnum.Liquidacao_Restos_a_Pagar Then
            glbTituloConsulta = glbTituloConsulta & "Sequências do Movimento de Restos"
        ElseIf parTipoLiquidacao = TipoLiquidacaoEnum.Liquidacao_Extra_Orcamentaria Then
            glbTituloConsulta = glbTituloConsulta & "Sequências do Movimento Extraorçamentário"
        Else
            glbTituloConsulta = "Sequências do Movimento"
        End If

        glbNomeTabela = "Movimento"

        ' For extra-orçamentária the subempenho entry is dropped from all four strings together.
        ' If(...) gives Nothing, which concatenates as an empty string, so fields, names and
        ' widths keep the same count. Extra-orçamentária gives five widths, "9 9 12 17 9", and the
        ' other types give six.
        glbCampo = "@nrEmpenho " & If(parTipoLiquidacao <> TipoLiquidacaoEnum.Liquidacao_Extra_Orcamentaria, "nrSequenciaSubempenho ", Nothing) & "nrSequencia dtMovimento vlMovimento idEstorno"

        glbNomeColunas = "[Empenho] " & If(parTipoLiquidacao <> TipoLiquidacaoEnum.Liquidacao_Extra_Orcamentaria, "[Subempenho] ", Nothing) & "[Sequência] [Data] [Valor] [Estorno]"
        glbTamanhoColunas = "9 " & If(parTipoLiquidacao <> TipoLiquidacaoEnum.Liquidacao_Extra_Orcamentaria, "12 ", Nothing) & "9 12 17 9"
        ' The return list starts with idEstorno and includes nrSequenciaSistema, which is not
        ' displayed.
        glbRetorno = "idEstorno nrEmpenho " & If(parTipoLiquidacao <> TipoLiquidacaoEnum.Liquidacao_Extra_Orcamentaria, "nrSequenciaSubempenho ", Nothing) & "nrSequencia nrSequenciaSistema dtMovimento vlMovimento"

        ' Restos puts the year first in all four strings, giving widths "5 9 12 9 12 17 9", and
        ' adds RestosAnosAnteriores at the end of the return list only.
        If parTipoLiquidacao = TipoLiquidacaoEnum.Liquidacao_Restos_a_Pagar Then
            glbCampo = "dtAnoEmissao " & glbCampo
            glbNomeColunas = "[Ano] " & glbNomeColunas
            glbTamanhoColunas = "5 " & glbTamanhoColunas
            glbRetorno = "dtAnoEmissao " & glbRetorno & " RestosAnosAnteriores"
        End If

        If parEmpenhos Is Nothing Then
            supConsultaTabela2("", strSQL, 7000, Nothing)
        Else
            supConsultaTabelaContainer(parEmpenhos, 7000)
        End If

    End Sub

    ''' <summary>
    ''' Writes the ByRef parCdOrgao and parCdUnidade only when a row is found, and returns True only
    ''' then. On query failure or no match both outputs keep the values the caller passed in. If
    ''' several rows match, the first one is used.
    ''' </summary>
    Public Function funRetornaOrgaoUnidade(ByRef parCdOrgao As Integer,
                                           ByRef parCdUnidade As Integer,
                                           ByVal parDatabaseMovto As DAODatabase,
                                           ByVal parCdUg As Integer,
                                           ByVal parCdDespesa As Integer) As Boolean

        Dim rs As DAORecordset = Nothing

        If supConsultaSQL("SELECT cdOrgao, cdUnidade FROM dataview_despesa " & vbCrLf &
                          "                                 WHERE cdDespesa = " & parCdDespesa &
                          " AND cdUnidadeGestora = " & parCdUg,
                          0, parDatabaseMovto, rs) = False Then

            funRetornaOrgaoUnidade = False
            Exit Function
        Else
            If rs.EOF = False Then
                parCdOrgao = rs("cdOrgao").Value
                parCdUnidade = rs("cdUnidade").Value
                funRetornaOrgaoUnidade = True
            Else
                funRetornaOrgaoUnidade = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds two comma-separated lists, one of due-date months and one of unidade gestora codes,
    ''' and asks funExisteMesBloqueado whether any blocked month matches. Duplicates are kept, so
    ''' two documents due in March at units 10 and 12 give "3,3" and "10,12". An empty document list
    ''' returns False without a query.
    ''' </summary>
    Public Function funConsultaMesBloqueado(ByVal parListaNotasFiscais As List(Of DocumentoLiquidacaoViewModel),
                                            ByVal parDataBaseMovto As DAODatabase) As Boolean

        Dim parListaMeses As AutoStringBuilder = ""
        Dim parListaUnidades As AutoStringBuilder = ""

        For Each itemDocumento As DocumentoLiquidacaoViewModel In parListaNotasFiscais

            If parListaMeses <> "" Then
                parListaMeses &= ","
            End If

            ' Month returns only 1 to 12, so the year of dtVencimento plays no part in the check.
            parListaMeses &= Month(itemDocumento.dtVencimento)

            If parListaUnidades <> "" Then
                parListaUnidades &= ","
            End If

            parListaUnidades &= itemDocumento.cdUnidadeGestora
        Next

        If parListaMeses <> "" Then
            ' The two lists are matched by separate IN conditions. Any listed month with any
            ' listed unit counts, not only the month and unit of the same document.
            funConsultaMesBloqueado = funExisteMesBloqueado(parListaMeses, parListaUnidades, parDataBaseMovto)
        Else
            funConsultaMesBloqueado = False
        End If

    End Function

    ''' <summary>
    ''' Returns True when MovimentoBloqueado has a row flagged idMesBloqueado = 1 for any listed
    ''' month and any listed unit. The lists are inserted into the IN clauses as given, so callers
    ''' must pass non-empty comma-separated numbers, as funConsultaMesBloqueado makes sure.
    ''' </summary>
    Public Function funExisteMesBloqueado(ByVal parLstMeses As String,
                                          ByVal parLstUnidades As String,
                                          ByVal parDataBaseMovto As DAODatabase) As Boolean

        Dim rst As DAORecordset = Nothing

        If supConsultaSQL("SELECT idMesBloqueado" &
                        vbCrLf & "                        , dtMesMovimento " &
                        vbCrLf & "                    FROM MovimentoBloqueado" &
                        vbCrLf & "                   WHERE dtMesMovimento IN (" & parLstMeses & ")" &
                        vbCrLf & "                     AND cdUnidadeGestora IN (" & parLstUnidades & ")" &
                        vbCrLf & "                     AND idMesBloqueado = 1", 0, parDataBaseMovto, rst) = False Then
            funExisteMesBloqueado = False
            Exit Function
        End If

        If rst.EOF Then
            funExisteMesBloqueado = False
        Else
            funExisteMesBloqueado = True
        End If

    End Function

    ''' <summary>
    ''' Returns a loaded container, not SQL text. The container holds the subempenho row joined to
    ''' its empenho's supplier, despesa and restos columns. The select list and join conditions name
    ''' Empenho directly, so parTabela must provide a table under that name. The query runs on
    ''' glbDatabaseMvtoODBC and not on a database passed by the caller.
    ''' </summary>
    Public Function funObterSQLSubEmpenhos(ByVal parTabela As String,
                                          ByVal parCdUg As Integer,
                                          ByVal parDtAnoemissao As Integer,
                                          ByVal parNrEmpenho As String,
                                          ByVal parNrSubEmpenho As Integer) As SULibrary.clsContainer

        Dim sql As AutoStringBuilder
        Dim consulta As New SULibrary.clsContainer

        'Verificar se já existe SubEmpenho 
        sql = "SELECT Subempenho.*" &
            vbCrLf & "                        , Empenho.cdFornecedor" &
            vbCrLf & "                        , Empenho.dtEmissaoEmpenho" &
            vbCrLf & "                        , Empenho.cdDespesa" &
            vbCrLf & "                        , Empenho.cdDespesaSecundaria" &
            vbCrLf & "                        , Empenho.cdOrgaoRestos" &
            vbCrLf & "                        , Empenho.cdUnidadeRestos" &
            vbCrLf & "                        , Empenho.idNaturezaDespesaRestos" &
            vbCrLf & "                        , Empenho.dtEmissaoEmpenho " &
            vbCrLf & "                  FROM Subempenho, " & parTabela &
            vbCrLf & "                  WHERE Subempenho.cdUnidadeGestora = " & parCdUg &
            vbCrLf & "                    AND Subempenho.dtAnoEmissao = " & parDtAnoemissao &
            vbCrLf & "                    AND Subempenho.nrEmpenho =  '" & Replace(parNrEmpenho, "'", "''") & "'" &
            vbCrLf & "                    AND Subempenho.NrSequenciaSubempenho = " & parNrSubEmpenho &
            vbCrLf & "                    AND Subempenho.cdUnidadeGestora = Empenho.cdUnidadeGestora" &
            vbCrLf & "                    AND Subempenho.nrEmpenho = Empenho.nrEmpenho" &
            vbCrLf & "                    AND Subempenho.dtAnoEmissao = Empenho.dtAnoEmissao"

        ' When loading fails, the message goes to sugRepassaMensagemExcecao. If that call returns,
        ' the container is still returned as it stands.
        If Not consulta.LoadFromSQL(sql, glbDatabaseMvtoODBC, 0, False) Then

            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao consultar o subempenho")
        End If

        Return consulta

    End Function

    ''' <summary>
    ''' Returns True when no other liquidation document with the same number exists for the
    ''' supplier. When one exists it shows a message, clears the form unless parOperacaoliquidacao
    ''' is 1, and returns False. A failed query also returns False, with no message.
    ''' </summary>
    Public Function funBuscaDocumentoMesmoExercicio(ByVal parCdFornecedor As Integer,
                                                    ByVal parNrdocumento As String,
                                                    ByVal parNrLiquidacao As Double,
                                                    ByVal parOperacaoliquidacao As Integer,
                                                    ByVal parDtExercicio As Integer) As Boolean
        Dim strSQL As AutoStringBuilder

        ' The supplier is matched on the Movimento row and the document number on
        ' DOCUMENTO_LIQUIDACAO. The two are linked by unidade gestora, sequence, empenho and year.
        strSQL = "SELECT 1 AS NUM" &
            vbCrLf & "                    FROM DOCUMENTO_LIQUIDACAO AS Liq" &
            vbCrLf & "                    INNER JOIN dbo.MOVIMENTO AS Mov ON Mov.cdUnidadeGestora = Liq.cdUnidadeGestora" &
            vbCrLf & vbTab & "                AND Mov.nrSequencia = Liq.nrSequencia" &
            vbCrLf & vbTab & "                AND Mov.nrEmpenho = Liq.nrEmpenho" &
            vbCrLf & vbTab & "                AND Mov.dtAnoEmissao = Liq.dtAnoEmissao" &
            vbCrLf & "                    LEFT OUTER JOIN dbo.EMPENHO ON Mov.cdUnidadeGestora = dbo.EMPENHO.cdUnidadeGestora" &
            vbCrLf & vbTab & "                AND Mov.dtAnoEmissao = dbo.EMPENHO.dtAnoEmissao" &
            vbCrLf & vbTab & "                AND Mov.nrEmpenho = dbo.EMPENHO.nrEmpenho" &
            vbCrLf & vbTab & "                WHERE mov.cdFornecedor = " & parCdFornecedor &
            vbCrLf & vbTab & "                AND liq.nrDocumento = '" & Replace(parNrdocumento, "'", "''") & "'"

        'Se for ação de alterar o documento de liquidação, não verificar o documento que está sendo alterado
        If parNrLiquidacao > 0 And parDtExercicio > 2015 Then
            ' When editing, the document's own sequence is excluded so that it does not count as
            ' its own duplicate. A parNrLiquidacao of 57 adds " AND Liq.nrSequencia <> 57". This
            ' only applies above the exercise threshold in the condition.
            strSQL &= " AND Liq.nrSequencia <> " & parNrLiquidacao
        End If
        Dim rst As DAORecordset

        If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rst) Then

            rst.Close()
            funBuscaDocumentoMesmoExercicio = False

            Exit Function
        End If

        ' Any returned row is a duplicate. The two branches below differ only in the message,
        ' which names the exercise year when it is not the current glbExercicio.
        If rst.EOF = False Then

            If parDtExercicio = glbExercicio Then

                supSMsgBox("Já existe um documento com mesmo número cadastrado para este credor na base do exercício.", vbInformation)

                ' An operation value of 1 keeps what the user typed in the form, and every other
                ' value clears the form.
                If parOperacaoliquidacao <> 1 Then

                    supLimpaForm(Me)

                End If

                rst.Close()
                funBuscaDocumentoMesmoExercicio = False
                Exit Function
            Else

                supSMsgBox("Já existe um documento com mesmo número cadastrado para este credor na base do exercício " & parDtExercicio & ".", vbInformation)

                If parOperacaoliquidacao <> 1 Then

                    supLimpaForm(Me)

                End If

                rst.Close()
                funBuscaDocumentoMesmoExercicio = False
                Exit Function
            End If
        End If

        rst.Close()
        funBuscaDocumentoMesmoExercicio = True

    End Function

    ''' <summary>
    ''' Passes everything to DocumentoLiquidacaoServico and returns its Boolean result unchanged.
    ''' </summary>
    Public Function funAtualizaDataEmissaoVcto(ByVal parDtEmissaoDocto As Date,
                                            ByVal parDtVencto As Date,
                                            ByVal parCdFornecedor As Integer,
                                            ByVal parNrdocto As Double,
                                            ByVal parDsSerie As String,
                                            ByVal parDatabaseMovto As DAODatabase) As Boolean

        Dim appDocumentoLiquidacao = New DocumentoLiquidacaoServico(False)

        If appDocumentoLiquidacao.AtualizaDataEmissaoVencimento(parDtEmissaoDocto, parDtVencto, parCdFornecedor, parNrdocto, parDsSerie, parDatabaseMovto) = False Then
            funAtualizaDataEmissaoVcto = False
            Exit Function
        Else
            funAtualizaDataEmissaoVcto = True
        End If

    End Function

    ''' <summary>
    ''' The conditions are tested in order and the first match wins. A Reinf document is always 21.
    ''' An RS document of type 0 at or after the exercise threshold gets 9, and RS type 1 gets 20.
    ''' Because the SICOM test comes before SC, an SC entity with glbUsaSICOM = Sim gets 20 and not
    ''' 16. RS type 0 before the threshold falls through to the SICOM test and then to the default
    ''' of 15.
    ''' </summary>
    Public Function funObterTamanhoMaximoCampoDocumento(ByVal parTipoDocto As Integer,
                                                        Optional ByVal parDoctoReinf As Boolean = False) As Integer

        If Not parDoctoReinf Then

            If glbUFPrefeitura = "RS" AndAlso glbExercicio >= 2017 AndAlso parTipoDocto = 0 Then

                funObterTamanhoMaximoCampoDocumento = 9

            ElseIf glbUFPrefeitura = "RS" AndAlso parTipoDocto = 1 Then

                funObterTamanhoMaximoCampoDocumento = 20

            ElseIf glbUFPrefeitura <> "PR" AndAlso glbUsaSICOM = enuSICOM.Sim Then

                funObterTamanhoMaximoCampoDocumento = 20

            ElseIf glbUFPrefeitura = "SC" Then

                funObterTamanhoMaximoCampoDocumento = 16

            Else

                funObterTamanhoMaximoCampoDocumento = 15

            End If

        Else
            funObterTamanhoMaximoCampoDocumento = 21
        End If

    End Function

    ''' <summary>
    ''' Uses the same order of tests as the document limit, but SC has no case of its own. Outside
    ''' PR with SICOM the limit is 8, otherwise 50, and a Reinf series is always 5.
    ''' </summary>
    Public Function funObterTamanhoMaximoCampoSerie(ByVal parTipoDocto As Integer,
                                                    Optional ByVal parDoctoReinf As Boolean = False) As Integer

        If Not parDoctoReinf Then

            If glbUFPrefeitura = "RS" AndAlso glbExercicio >= 2017 AndAlso parTipoDocto = 0 Then

                funObterTamanhoMaximoCampoSerie = 3

            ElseIf glbUFPrefeitura = "RS" AndAlso parTipoDocto = 1 Then

                funObterTamanhoMaximoCampoSerie = 50

            ElseIf glbUFPrefeitura <> "PR" AndAlso glbUsaSICOM = enuSICOM.Sim Then

                funObterTamanhoMaximoCampoSerie = 8

            Else

                funObterTamanhoMaximoCampoSerie = 50

            End If

        Else
            funObterTamanhoMaximoCampoSerie = 5
        End If

    End Function

    ''' <summary>
    ''' The limit depends only on glbUFPrefeitura: 44 for SC, 60 for every other UF.
    ''' </summary>
    Public Function funObterTamanhoMaximoCampoNFEletronica() As Integer
        If glbUFPrefeitura = "SC" Then
            funObterTamanhoMaximoCampoNFEletronica = 44
        Else
            funObterTamanhoMaximoCampoNFEletronica = 60
        End If
    End Function

    Public Function funRetornaCampoSerieFormatado(ByVal parValor As String, parTipoDocto As Integer) As String

        ' Cuts the value to the series limit from the first character. With a limit of 8,
        ' "123456789" becomes "12345678", and shorter values are returned unchanged.
        funRetornaCampoSerieFormatado = Mid(parValor, 1, funObterTamanhoMaximoCampoSerie(parTipoDocto))

    End Function

    ''' <summary>
    ''' Checks only the characters of the key, not its length. On failure it shows the message,
    ''' returns the focus to the masked field and returns False.
    ''' </summary>
    Public Function funValidaChaveNFe(ByVal parNotaFiscalEletronica As SUControls.SUMask) As Boolean

        Dim strNotaFiscalEletronica As String = VB6SpecialMethods.ByVal6(parNotaFiscalEletronica.Text)

        If Not ValidarCaracteresAlfanumericosChaveNFe(strNotaFiscalEletronica) Then

            supSMsgBox("O campo Chave de Acesso / Código de Verificação pode conter apenas caracteres alfanuméricos.", vbExclamation)
            supVoltaCampo(parNotaFiscalEletronica)
            Return False

        End If

        Return True

    End Function

End Class
