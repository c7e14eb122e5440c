' Builds and runs a supplier lookup over the proponents of one process, with columns and query
' chosen by a general parameter. It also fills the menu-setup form's lists, clears the
' user-authorisation globals, maps process type and modality codes to descriptions, and checks
' whether a process has an extra-budget record. The lookup routine talks to the shared
' consultation routine only through globals (glbSQL, glbCampo, glbNomeColunas, glbRetorno and
' others). So every global must be assigned before supConsultaTabela2 is called. Database access
' goes through supCreateRecordset with the shared glbDatabase, glbDataBaseODBC and glbPlataforma.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports [AS].Comum

Imports Torravo.LC.modEnuProcesso

Partial Public Module modLCLIB

    ''' <summary>
    ''' Reads the inTipoConsultaFornecedor row from ParametrosGerais and picks one of three lookup
    ''' queries from its dsValor ("0", "1" or "2"). The choice also depends on whether the temporary
    ''' property ConsultaBancoDados is null. It then hands the query to supConsultaTabela2. The
    ''' three numeric arguments are passed through Val, so a non-numeric value such as "abc" becomes
    ''' 0 and "12x" becomes 12.
    ''' </summary>
    Public Sub subConsultaFornecedorParamGeraisProponente(parTpProcesso As Object, pardtAnoProcesso As Object, parNrProcesso As Object, parOrdemFasesPropostaHabilitacao As enuOrdemFasesPropostaHabilitacao)

        'referente à chamada 17594 e a 17596
        ' INÍCIO rotina que busca a configuração do parâmetro inTipoConsultaFornecedor

        Dim rsParam As DAORecordset

        Try

            ' The key literal is produced by clsSQL.StringToSQL rather than concatenated by hand.
            glbSQL = String.Format("SELECT dsChave, dsValor FROM ParametrosGerais where DSCHAVE = {0}",
                      clsSQL.StringToSQL("inTipoConsultaFornecedor", False)
            )

            ' If the parameter recordset cannot be created, the routine rolls back and leaves
            ' before any lookup global is set, and no lookup window is opened.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TP_DYNASET, glbPlataforma, rsParam) Then

                supRollback()
                Exit Sub

            End If

            ' The title and table name are set before the parameter is examined, so they apply
            ' whichever query branch is taken.
            glbTituloConsulta = "Consulta Proponente"

            glbNomeTabela = "Proponente"

            If Not rsParam.EOF Then


                ' The row's key is compared again as a string, so only an exact match enters the
                ' query branches.
                If rsParam("DSCHAVE").Value = "inTipoConsultaFornecedor" Then

                    ' When ConsultaBancoDados is null, option "2" builds a formatted document
                    ' column. Otherwise option "2" shows the raw nrCGCCPF value.
                    If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then

                        If rsParam("dsValor").Value = "0" Then
                            'Razao Social (Nome Fantasia)

                            glbCampo = "Proponente.CdFornecedor Fornecedor.nmFantasia"

                            ' Option "0" lists code and trade name. The implicit join pairs
                            ' proponent and supplier rows, and the GROUP BY collapses repeated
                            ' proponent rows so each supplier appears once.
                            glbSQL = "Select proponente.cdfornecedor, fornecedor.nmfantasia"
                            glbSQL = glbSQL & " FROM proponente, fornecedor "
                            glbSQL = glbSQL & " WHERE proponente.dtAnoProcesso = " & Val(pardtAnoProcesso)
                            glbSQL = glbSQL & " And proponente.cdTipoProcesso = " & Val(parTpProcesso)
                            glbSQL = glbSQL & " And proponente.nrprocesso = " & Val(parNrProcesso)
                            ' Only in the Habilitacao_Proposta phase order are proponents limited
                            ' to those with inHabilitacao 'S' or 'P'. The same filter is repeated
                            ' in every branch below.
                            If parOrdemFasesPropostaHabilitacao = enuOrdemFasesPropostaHabilitacao.Habilitacao_Proposta Then
                                glbSQL = glbSQL & " And proponente.inHabilitacao In ('S', 'P')"
                            End If
                            glbSQL = glbSQL & " and proponente.cdfornecedor = fornecedor.cdfornecedor"
                            glbSQL = glbSQL & " GROUP BY proponente.cdFornecedor, Fornecedor.nmFantasia"
                            glbSQL = glbSQL & " ORDER BY nmFantasia"

                            glbNomeColunas = "[Código] [Nome Fantasia]"
                        ElseIf rsParam("dsValor").Value = "2" Then
                            'UPs: 3979 - Alteração dos OPs da Extração de Apurados para trabalhar com o Documento Estrangeiro
                            glbCampo = "PRO.cdFornecedor nrDocumento" ' CGCCPF/Dco.Estr."

                            ' DISTINCT removes repeated proponent rows, since this query has no
                            ' GROUP BY.
                            glbSQL = "SELECT DISTINCT"
                            glbSQL = glbSQL & "  PRO.cdFornecedor,"
                            ' For person types 1 and 2, the number is rendered by STR at width 14,
                            ' trimmed, prefixed with 14 zeros and cut to its rightmost 11 digits
                            ' (type 1) or 14 digits (type 2). For example, 123 with type 2 gives
                            ' 00000000000123, and 12345678901 with type 1 gives 12345678901. Any
                            ' other type shows nrDocumentoEstrangeiro.
                            glbSQL = glbSQL & " (CASE WHEN FORN.inPessoaFisicaJuridica IN (1 , 2) THEN"
                            glbSQL = glbSQL & "     RIGHT(REPLICATE('0', 14) + LTRIM(RTRIM(STR(FORN.nrCGCCPF, 14))),"
                            glbSQL = glbSQL & "     CASE WHEN FORN.inPessoaFisicaJuridica = 1 THEN 11 ELSE 14 END )"
                            glbSQL = glbSQL & "  ELSE"
                            glbSQL = glbSQL & "     FORN.nrDocumentoEstrangeiro"
                            glbSQL = glbSQL & "  END) AS nrDocumento"
                            glbSQL = glbSQL & " FROM FORNECEDOR FORN"
                            glbSQL = glbSQL & " INNER JOIN PROPONENTE PRO"
                            glbSQL = glbSQL & "    ON PRO.CDFORNECEDOR = FORN.CDFORNECEDOR"
                            glbSQL = glbSQL & " WHERE PRO.dtAnoProcesso = " & Val(pardtAnoProcesso)
                            glbSQL = glbSQL & "    AND PRO.cdTipoProcesso = " & Val(parTpProcesso)
                            glbSQL = glbSQL & "    AND PRO.nrprocesso = " & Val(parNrProcesso)
                            If parOrdemFasesPropostaHabilitacao = enuOrdemFasesPropostaHabilitacao.Habilitacao_Proposta Then
                                glbSQL = glbSQL & " AND PRO.inHabilitacao in ('S', 'P')"
                            End If
                            ' Ordering uses the formatted text. Zero padding makes numbers of
                            ' equal length sort numerically.
                            glbSQL = glbSQL & " ORDER BY nrDocumento"

                            ' The column captions are matched to the SELECT list by position: code
                            ' first, then document.
                            glbNomeColunas = "[Código] [CGC/CPF/Doc. Estrangeiro]"

                        ElseIf rsParam("dsValor").Value = "1" Then
                            'Nome do Fornecedor
                            glbCampo = "Proponente.CdFornecedor Fornecedor.nmFornecedor"
                            ' Option "1" shows the supplier name. It uses the same process filters
                            ' and grouping as option "0".
                            glbSQL = "SELECT Proponente.cdFornecedor, Fornecedor.nmFornecedor "
                            glbSQL = glbSQL & " FROM Proponente, Fornecedor WHERE"
                            glbSQL = glbSQL & " Proponente.cdFornecedor = Fornecedor.cdFornecedor"
                            glbSQL = glbSQL & " AND Proponente.dtAnoProcesso = " & Val(pardtAnoProcesso)
                            glbSQL = glbSQL & " AND Proponente.cdTipoProcesso = " & Val(parTpProcesso)
                            glbSQL = glbSQL & " AND Proponente.nrprocesso = " & Val(parNrProcesso)
                            If parOrdemFasesPropostaHabilitacao = enuOrdemFasesPropostaHabilitacao.Habilitacao_Proposta Then
                                glbSQL = glbSQL & " AND proponente.inHabilitacao in ('S', 'P')"
                            End If
                            glbSQL = glbSQL & " GROUP BY Proponente.cdFornecedor, Fornecedor.nmFornecedor"
                            glbSQL = glbSQL & " ORDER BY nmFornecedor"

                            glbNomeColunas = "[Código] [Nome do Proponente]"

                        End If

                    Else

                        ' This branch runs when ConsultaBancoDados holds a value. The three
                        ' options mirror the ones above, but all use an explicit WHERE join and
                        ' qualified ORDER BY columns.
                        If rsParam("dsValor").Value = "0" Then
                            'Razao Social (Nome Fantasia)
                            glbCampo = "Proponente.CdFornecedor Fornecedor.nmFantasia"
                            glbSQL = "SELECT Proponente.cdFornecedor, Fornecedor.nmFantasia "
                            glbSQL = glbSQL & " FROM Proponente, Fornecedor WHERE"
                            glbSQL = glbSQL & " Proponente.cdFornecedor = Fornecedor.cdFornecedor"
                            glbSQL = glbSQL & " AND Proponente.dtAnoProcesso = " & Val(pardtAnoProcesso)
                            glbSQL = glbSQL & " AND Proponente.cdTipoProcesso = " & Val(parTpProcesso)
                            glbSQL = glbSQL & " AND Proponente.nrprocesso = " & Val(parNrProcesso)
                            If parOrdemFasesPropostaHabilitacao = enuOrdemFasesPropostaHabilitacao.Habilitacao_Proposta Then
                                glbSQL = glbSQL & " AND proponente.inHabilitacao in ('S', 'P')"
                            End If
                            glbSQL = glbSQL & " GROUP BY Proponente.cdFornecedor, Fornecedor.nmFantasia"
                            glbSQL = glbSQL & " ORDER BY Fornecedor.nmFantasia"

                            glbNomeColunas = "[Código] [Nome Fantasia]"

                        ElseIf rsParam("dsValor").Value = "2" Then
                            'CGC/CPF
                            glbCampo = "Proponente.CdFornecedor Fornecedor.nrCGCCPF"

                            ' Unlike the other option "2" query, this one returns nrCGCCPF
                            ' unformatted, with no padding and no foreign-document fallback.
                            glbSQL = "SELECT Proponente.cdFornecedor, Fornecedor.nrCGCCPF "
                            glbSQL = glbSQL & " FROM Proponente, Fornecedor WHERE"
                            glbSQL = glbSQL & " Proponente.cdFornecedor = Fornecedor.cdFornecedor"
                            glbSQL = glbSQL & " AND Proponente.dtAnoProcesso = " & Val(pardtAnoProcesso)
                            glbSQL = glbSQL & " AND Proponente.cdTipoProcesso = " & Val(parTpProcesso)
                            glbSQL = glbSQL & " AND Proponente.nrprocesso = " & Val(parNrProcesso)
                            If parOrdemFasesPropostaHabilitacao = enuOrdemFasesPropostaHabilitacao.Habilitacao_Proposta Then
                                glbSQL = glbSQL & " AND proponente.inHabilitacao in ('S', 'P')"
                            End If
                            glbSQL = glbSQL & " GROUP BY Proponente.cdFornecedor, Fornecedor.nrCGCCPF"
                            ' The sort is on the stored number column, not on a padded string.
                            glbSQL = glbSQL & " ORDER BY Fornecedor.nrCGCCPF"

                            glbNomeColunas = "[Código] [CGC/CPF]"

                        ElseIf rsParam("dsValor").Value = "1" Then
                            'Nome do Fornecedor
                            glbCampo = "Proponente.CdFornecedor Fornecedor.nmFornecedor"
                            glbSQL = "SELECT Proponente.cdFornecedor, Fornecedor.nmFornecedor "
                            glbSQL = glbSQL & " FROM Proponente, Fornecedor WHERE"
                            glbSQL = glbSQL & " Proponente.cdFornecedor = Fornecedor.cdFornecedor"
                            glbSQL = glbSQL & " AND Proponente.dtAnoProcesso = " & Val(pardtAnoProcesso)
                            glbSQL = glbSQL & " AND Proponente.cdTipoProcesso = " & Val(parTpProcesso)
                            glbSQL = glbSQL & " AND Proponente.nrprocesso = " & Val(parNrProcesso)
                            If parOrdemFasesPropostaHabilitacao = enuOrdemFasesPropostaHabilitacao.Habilitacao_Proposta Then
                                glbSQL = glbSQL & " AND proponente.inHabilitacao in ('S', 'P')"
                            End If
                            glbSQL = glbSQL & " GROUP BY Proponente.cdFornecedor, Fornecedor.nmFornecedor"
                            glbSQL = glbSQL & " ORDER BY Fornecedor.nmFornecedor"

                            glbNomeColunas = "[Código] [Nome do Proponente]"

                        End If


                    End If

                End If

            End If

            ' These globals are set on every path that reaches this point, including when no
            ' parameter row was found.
            glbRetorno = "CdFornecedor"
            glbTamanhoColunas = ""

            ' Platform 1 runs without an ODBC connect string. Any other platform takes the connect
            ' string from the shared ODBC database object.
            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            ' supConsultaTabela2 receives glbSQL directly and finds the other settings in the
            ' globals assigned above, so they must stay before this call.
            Call supConsultaTabela2("", glbSQL, 0, Nothing)

            ' The parameter recordset is closed only after the lookup call returns.
            rsParam.Close()

        Catch ex As Exception
            ' Errors are shown in a critical message box and not rethrown, so the caller gets no
            ' signal that the lookup failed.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

        ' FIM rotina que busca a configuração do parâmetro inTipoConsultaFornecedor

    End Sub

    Public Sub subIncluiMenusContinuacao(parOpção As String)

        If parOpção = "Tag" Then
            Call frmMontaMenus.lstTagMenu.AddItem("@mdiSgerais", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuTabelas", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerEndereco", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerPais", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerUF", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerMunicipio", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerBairro", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerLogradouro", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerTipoLograd", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuFornecedorTab", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerTipoContato", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerBancoAgencia", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerCategoria", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuRepresentante", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuCBO", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuCadastroCBO", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGruposCBO", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuTipoArquivo", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerFornecedor", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerCadFornec", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuAltSocial", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuRelatorios", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuHistRazSocial", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuGerSuporte", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuVisRelatorios", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("mnuCalculadora- SGR", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("Menu25-5- SGR", -1)
            Call frmMontaMenus.lstTagMenu.AddItem("Menu20-20-1- SGR", -1)

        Else

            ' The second argument is the indent level (0 to 2). Every item marked "Sim" is
            ' followed by an item one level deeper.
            Call subIncluiMenusItem("LC - Cadastros", 0, "Sim")
            Call subIncluiMenusItem("Tabelas", 1, "Sim")
            Call subIncluiMenusItem("Endereço", 2, "Não")
            Call subIncluiMenusItem("País", 1, "Não")
            Call subIncluiMenusItem("Unidade da Federação", 1, "Não")
            Call subIncluiMenusItem("Município", 1, "Não")
            Call subIncluiMenusItem("Bairro", 1, "Não")
            Call subIncluiMenusItem("Logradouro", 1, "Não")
            Call subIncluiMenusItem("Tipo de Logradouro", 1, "Não")
            Call subIncluiMenusItem("Fornecedor", 1, "Sim")
            Call subIncluiMenusItem("Tipo Contato", 2, "Não")
            Call subIncluiMenusItem("Banco e Agência", 2, "Não")
            Call subIncluiMenusItem("Categoria", 2, "Não")
            Call subIncluiMenusItem("Representante Legal/Comercial", 2, "Não")
            Call subIncluiMenusItem("CBO - Cadastro Brasileiro de Ocupações", 1, "Sim")
            Call subIncluiMenusItem("Cadastro de CBO", 2, "Não")
            Call subIncluiMenusItem("Grupos de CBO", 2, "Não")
            Call subIncluiMenusItem("Tipo de Arquivo", 1, "Não")
            Call subIncluiMenusItem("Fornecedor", 1, "Sim")
            Call subIncluiMenusItem("Cadastro do Fornecedor", 2, "Não")
            Call subIncluiMenusItem("Alteração da Razão Social", 2, "Não")
            Call subIncluiMenusItem("Relatórios", 1, "Sim")
            Call subIncluiMenusItem("Histórico da Alteração da Razão Social", 2, "Não")
            Call subIncluiMenusItem("Suporte", 1, "Sim")
            Call subIncluiMenusItem("Visualização de Relatórios", 2, "Não")
            Call subIncluiMenusItem("Calculadora", 2, "Não")
            Call subIncluiMenusItem("Ajuda do CM", 2, "Não")
            Call subIncluiMenusItem("Sobre", 2, "Não")

        End If

    End Sub

    ''' <summary>
    ''' Appends the flag to lstMenu and the indented caption to the permissions grid, then moves the
    ''' grid's current row forward once and writes "Sim" into it. Because of this, each call moves
    ''' Row by exactly one.
    ''' </summary>
    Private Sub subIncluiMenusItem(ByVal locCaption As String, ByVal locNrNivel As Short, ByVal locEMenu As String)

        Call frmMontaMenus.lstMenu.AddItem(locEMenu, -1)
        ' The indent is five spaces per level, so level 2 gives ten leading spaces and level 0
        ' none.
        Call frmMontaMenus.grdPermissões.AddItem(Space(locNrNivel * 5) & locCaption, -1)
        frmMontaMenus.grdPermissões.Row += 1
        frmMontaMenus.grdPermissões.Text = "Sim"

    End Sub

    ''' <summary>
    ''' Resets the authorising user's code to 0 and both authorisation values to an empty string.
    ''' </summary>
    Public Sub subLimpaVariaveisUsuarioAutorizado()

        glbCdUsuAutorizador = 0
        glbInObrigatorio.Value = ""
        glbinAutorizador.Value = ""

    End Sub

    ''' <summary>
    ''' The parameters are untyped, and Option Strict Off makes the comparisons late-bound. Process
    ''' types 1 to 3 are checked first and win over any modality. Otherwise, modality codes 1 to 8
    ''' choose the text. For example, (4, 8) gives "Pregão" and (2, 8) gives "Dispensa por
    ''' Justificativa". Unmatched codes leave the String result at its default, Nothing.
    ''' </summary>
    Public Function VerificaTipoProcesso(ByVal pcdTipoProcesso, ByVal pcdTipoModalidade) As String

        Try

            If pcdTipoProcesso = 1 Then
                VerificaTipoProcesso = "Dispensa por Limite"
            ElseIf pcdTipoProcesso = 2 Then
                VerificaTipoProcesso = "Dispensa por Justificativa"
            ElseIf pcdTipoProcesso = 3 Then
                VerificaTipoProcesso = "Inexigibilidade"
            ElseIf pcdTipoModalidade = 1 Then
                VerificaTipoProcesso = "Concorrência"
            ElseIf pcdTipoModalidade = 2 Then
                VerificaTipoProcesso = "Tomada de Preço"
            ElseIf pcdTipoModalidade = 3 Then
                VerificaTipoProcesso = "Convite"
            ElseIf pcdTipoModalidade = 4 Then
                VerificaTipoProcesso = "Concurso"
            ElseIf pcdTipoModalidade = 5 Then
                VerificaTipoProcesso = "Leilão"
            ElseIf pcdTipoModalidade = 6 Then
                VerificaTipoProcesso = "Alienação de Bens (C)"
            ElseIf pcdTipoModalidade = 7 Then
                VerificaTipoProcesso = "Alienação de Bens (T)"
            ElseIf pcdTipoModalidade = 8 Then
                VerificaTipoProcesso = "Pregão"
            End If

        Catch ex As Exception
            ' As in the lookup routine, a failure is reported by message box and the function
            ' returns whatever was assigned so far.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Function

    ''' <summary>
    ''' The result starts as True and becomes False only when the query runs and returns no row. If
    ''' recordset creation fails, the function exits with True still set.
    ''' </summary>
    Public Function funTemProcessoExtraOrcamentario(parNrProcesso As Integer, pardtAnoProcesso As Integer) As Boolean


        Dim rsProcesso As DAORecordset

        Try

            funTemProcessoExtraOrcamentario = True

            ' The match uses year and process number only; the process type is not part of the
            ' filter.
            If Not supCreateRecordset("SELECT nrProcesso FROM ProcessoExtraOrcamentario " &
                                  " WHERE dtAnoProcesso = " & Val(pardtAnoProcesso) & " AND nrProcesso = " & Val(parNrProcesso), 0, glbDatabase,
                                  glbDataBaseODBC, TipoRecordset.TP_DYNASET, glbPlataforma, rsProcesso) Then
                Exit Function
            End If

            If rsProcesso.EOF Then
                funTemProcessoExtraOrcamentario = False
            End If

            ' The recordset is closed only on the path where it was opened successfully.
            rsProcesso.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Function

End Module
