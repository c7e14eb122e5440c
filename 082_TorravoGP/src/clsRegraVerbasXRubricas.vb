' Cross-checks payroll items (verbas) against eSocial rubric natures and the tax flags of their
' legal basis, adding one report line and one error per problem. One query lists the verbas of
' categories P, V and D, leaving out those mapped as destinations from vacation-related
' personalizations, ordered by nature and then verba. Each row is checked for a nature value, its
' validity, its presence in the eSocial nature table and, through the nature's legal-basis link,
' whether its FGTS, INSS and IRRF incidence codes agree with that basis. The label prox_verba
' moves on to the next verba, while ProxRegra_OFF abandons the whole rule.
Imports SULibrary
Imports VBLibrary

Friend Class clsRegraVerbasXRubricas
    Implements clsRegra

    ''' <summary>
    ''' Report lines use the verba's nature, code and short description as a sub-header, so messages
    ''' group per item. Every exit path returns False.
    ''' </summary>
    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef Dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim regrasUtils As New clsRegrasUtils
        Dim rs As DAORecordset
        Dim rs_BaseLegal As DAORecordset
        Dim rs_BaseLegal_temp As DAORecordset

        ' The subquery drops any verba that appears as cdVerbaDestino for an origin verba whose
        ' P-category personalization description contains "Férias". If this query fails, no verba
        ' is checked.
        If Not supCreateRecordset("SELECT * FROM VERBA WHERE TpCategoria IN('P','V','D')" &
            " AND cdVerba not in" &
            " (" &
            " Select cdVerbaDestino from VINCULOEMPREGATICIOVERBA VV" &
            " inner join PERSONALIZACAOVERBA PV ON (PV.CdVerba = VV.cdVerbaOrigem)" &
            " Where PV.DsPersonalizacao like '%Férias%'" &
            " And PV.TpCategoria = 'P'" &
            " )" &
            " ORDER BY cdNaturezaRubrica,CdVerba", 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then GoTo ProxRegra_OFF

        While Not rs.EOF
            ' A null nature cannot be looked up, so the verba is reported and skipped.
            If IsNull(rs("cdNaturezaRubrica").Value) Then
                Relatorio.AdicionarMensagemRelatorio(regrasUtils.GetDescricaoCampo("cdNaturezaRubrica", "Verba", "Natureza da Rubrica") & " está nulo. ", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                itemValidacao.AumentaQuantidadeErros(1)
                GoTo prox_verba
            Else
                Dim cdNatureza As Integer = 0

                ' TryParse leaves cdNatureza at 0 for non-numeric text, which skips the validity
                ' check below; the table lookup still runs.
                Integer.TryParse(rs("cdNaturezaRubrica").Value.ToString, cdNatureza)

                If cdNatureza > 0 Then
                    ' An out-of-validity nature is reported but does not stop the remaining checks
                    ' for this verba.
                    If regrasUtils.NaturezaRubricaForaDaValidade(cdNatureza) Then
                        Relatorio.AdicionarMensagemRelatorio("Natureza da Rubrica esta fora da validade.", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                        itemValidacao.AumentaQuantidadeErros(1)
                    End If
                End If


                ' A nature missing from eSocial_NATUREZARUBRICA is reported and the verba is
                ' skipped, since there is no legal basis to compare with.
                If Not regrasUtils.ValorValidoEsocialTabela(rs("cdNaturezaRubrica").Value, "eSocial_NATUREZARUBRICA", "cdNaturezaRubrica") Then
                    Relatorio.AdicionarMensagemRelatorio("Não consta o Relacionamento " & regrasUtils.GetDescricaoCampo("cdNaturezaRubrica", "Verba", "Natureza da Rubrica") & " para o eSocial.", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                    itemValidacao.AumentaQuantidadeErros(1)
                    GoTo prox_verba
                Else

                    'pegar base legal atravez do id
                    If Not supCreateRecordset(" SELECT * FROM eSocial_NaturezaRubrica_BaseLegal WHERE ID_NATUREZARUBRICA =  " & rs("cdNaturezaRubrica").Value, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs_BaseLegal) Then
                        ' A failed query here ends the rule for all remaining verbas, not just
                        ' this one.
                        GoTo ProxRegra_OFF
                    End If

                    ' A nature with no legal-basis link is skipped silently. When several links
                    ' exist, only the first returned row is used.
                    If rs_BaseLegal.EOF Then GoTo prox_verba

                    ' The legal-basis record is read through glbDataBaseODBC, while the other
                    ' queries use glbDatabaseEmpresaODBC.
                    If Not supCreateRecordset(" SELECT * FROM eSocial_BaseLegal WHERE ID =  " & rs_BaseLegal("ID_BASELEGAL").Value, 0, Nothing, glbDataBaseODBC, 2, glbPlataforma, rs_BaseLegal_temp) Then
                        GoTo ProxRegra_OFF
                    End If

                    ' A dangling link is reported, and the incidence checks are skipped for this
                    ' verba.
                    If rs_BaseLegal_temp.EOF Then
                        Relatorio.AdicionarMensagemRelatorio("Base Legal " & rs_BaseLegal("ID_BASELEGAL").Value & " não existe.", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                        itemValidacao.AumentaQuantidadeErros(1)
                    Else
                        If IsNull(rs("codIncFGTS").Value) Then
                            Relatorio.AdicionarMensagemRelatorio("Incidência FGTS está nulo. ", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                            itemValidacao.AumentaQuantidadeErros(1)
                        Else
                            ' Each incidence is compared with the basis flag in both directions.
                            ' When the helper does not accept the code against the quoted list, a
                            ' nonzero IN_FGTS is a mismatch; when it does accept it, a zero flag
                            ' is. For example, if the helper accepts '11', that code with IN_FGTS
                            ' 0 is reported.
                            If Not regrasUtils.ValorValidoEsocialCampoItem(rs("codIncFGTS").Value, "codIncFGTS", "'11','12','31','32','91'") Then
                                If rs_BaseLegal_temp("IN_FGTS").Value <> 0 Then 'Sim
                                    Relatorio.AdicionarMensagemRelatorio("FGTS: Incidência Tributária diferente da ""Base Legal"". ", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                End If
                            Else
                                If rs_BaseLegal_temp("IN_FGTS").Value = 0 Then
                                    Relatorio.AdicionarMensagemRelatorio("FGTS: Incidência Tributária diferente da ""Base Legal"". ", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                End If
                            End If
                        End If

                        ' INSS follows the same two-way rule using codIncCP, its own list and
                        ' IN_INSS. It runs even when the FGTS check already added an error.
                        If IsNull(rs("codIncCP").Value) Then
                            Relatorio.AdicionarMensagemRelatorio("Incidência INSS está nulo. ", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                            itemValidacao.AumentaQuantidadeErros(1)
                        Else
                            If Not regrasUtils.ValorValidoEsocialCampoItem(rs("codIncCP").Value, "codIncCP", "'11','12','21','22','25','26'") Then
                                If rs_BaseLegal_temp("IN_INSS").Value <> 0 Then 'Sim
                                    Relatorio.AdicionarMensagemRelatorio("INSS: Incidência Tributária diferente da ""Base Legal"". ", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                End If
                            Else
                                If rs_BaseLegal_temp("IN_INSS").Value = 0 Then
                                    Relatorio.AdicionarMensagemRelatorio("INSS: Incidência Tributária diferente da ""Base Legal"". ", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                End If
                            End If
                        End If

                        ' IRRF uses the same rule with codIncIRRF and IN_IRRF, so one verba can
                        ' add up to three incidence errors.
                        If IsNull(rs("codIncIRRF").Value) Then
                            Relatorio.AdicionarMensagemRelatorio("Incidência IRRF está nulo. ", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                            itemValidacao.AumentaQuantidadeErros(1)
                        Else
                            If Not regrasUtils.ValorValidoEsocialCampoItem(rs("codIncIRRF").Value, "codIncIRRF", "'11','12','13','14'") Then
                                If rs_BaseLegal_temp("IN_IRRF").Value <> 0 Then 'Sim
                                    Relatorio.AdicionarMensagemRelatorio("IRRF: Incidência Tributária diferente da ""Base Legal"". ", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                End If
                            Else
                                If rs_BaseLegal_temp("IN_IRRF").Value = 0 Then
                                    Relatorio.AdicionarMensagemRelatorio("IRRF: Incidência Tributária diferente da ""Base Legal"". ", "Grupo eSocial " & rs("cdNaturezaRubrica").Value & " - Verba " & rs("cdVerba").Value & " - " & rs("DsAbreviada").Value)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                End If
                            End If
                        End If
                    End If
                End If
            End If

prox_verba:
            ' Reached by normal flow and by the skip jumps. The nested recordsets are reopened
            ' into the same variables for the next verba.
            rs.MoveNext()
        End While

' Reached when the verba list ends or a lookup query fails.
ProxRegra_OFF:
        Return False
    End Function

End Class
