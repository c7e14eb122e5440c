' Builds formatted budget-code masks for an expense and resolves and records the people
' responsible for a commitment (empenho) movement. funMascaraDespesa reads the expense from
' Despesa, falls back to DespesaSecundaria, and leaves its results in shared global mask
' variables. fugGravaMovimentoPessoa drives the responsible-person path in a fixed order:
' funCarregaOrgaoUnidade finds the empenho's órgão, unidade and subunidade; funRetornaUGFormulario
' picks the management unit whose form configuration applies; fugMontaCodigoResponsaveis turns
' configured generator field codes into roles and looks up one person per role through
' FunObterResponsavel; and funGravaMovimentoPessoa stores that list. The methods share module
' globals such as glbSQL, the database handles, the exercise year and the mask settings.
#Region "Imports"

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.modVBLIB


#End Region

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Fills glbMascDespesaCat, glbMascDespesaFun, glbMascDespesaOU and glbMascDespesaPA from the
    ''' expense whose code is parCdDespesa. Returns True when a row is found in either table.
    ''' Returns False when neither table has the code, and also when a recordset cannot be created,
    ''' in which case sugRollback is called first.
    ''' </summary>
    Public Function funMascaraDespesa(parCdDespesa As Integer) As Boolean

        Dim rs As DAORecordset
        ' Runs before any lookup, so it runs even when neither table holds the code.
        Call fugInicializaMascaraDespesa()

        glbSQL = "SELECT * FROM Despesa WHERE cdDespesa = " & parCdDespesa

        If supCreateRecordset(glbSQL, tpPadrao, glbDatabasemvto, glbDatabaseMvtoODBC, tpRead, glbPlataforma, rs) Then

            If Not rs.EOF Then
                ' The category mask is not read directly from the row; it is converted from
                ' idNaturezaDespesa through fugRetornacdNaturezaDespesa.
                glbMascDespesaCat.Value = fugRetornacdNaturezaDespesa(rs.Fields("idNaturezaDespesa").Value)
                ' glbPortaria42 picks the widths. With cdFuncao 4, cdPrograma 12 and cdSubprograma
                ' 122, value 1 gives "04"+"12"+"122" = "0412122", and value 2 gives
                ' "04"+"012"+"0122" = "040120122". Any other value leaves glbMascDespesaFun as
                ' fugInicializaMascaraDespesa left it.
                If glbPortaria42 = 1 Then
                    glbMascDespesaFun.Value = Format6(rs.Fields("cdFuncao").Value, "00") & Format6(rs.Fields("cdPrograma").Value, "00") & Format6(rs.Fields("cdSubprograma").Value, "000")
                ElseIf glbPortaria42 = 2 Then
                    glbMascDespesaFun.Value = Format6(rs.Fields("cdFuncao").Value, "00") & Format6(rs.Fields("cdPrograma").Value, "000") & Format6(rs.Fields("cdSubprograma").Value, "0000")
                End If
                ' glbMascDespesaOU is a plain string, built in steps: the two-digit órgão first,
                ' then the other parts each joined with a dot.
                glbMascDespesaOU = Format6(rs.Fields("cdOrgao").Value, "00")
                ' The unidade is padded to 2 digits only when glbTamMascaraUnidade is 2, and to 3
                ' digits otherwise; órgão 2 with unidade 5 and width 3 gives "02.005".
                glbMascDespesaOU = glbMascDespesaOU & "." & Format6(rs.Fields("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"))
                If glbUsaDepartamento Then
                    ' The departamento is added only when glbUsaDepartamento is set. Its width is
                    ' 2, 3 or, for any other setting, 4, so "02.005" becomes "02.005.0010" for
                    ' departamento 10 at width 4.
                    glbMascDespesaOU = glbMascDespesaOU & "." & Format6(rs.Fields("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")))
                End If
                ' cdDestino is not padded. With destino 1, projeto 2 and subprojeto 1 the result
                ' is "1.002001".
                glbMascDespesaPA.Value = CStr(rs.Fields("cdDestino").Value & "." & Format6(rs.Fields("cdProjetoAtividade").Value, "000") & Format6(rs.Fields("cdSubprojetoSubatividade").Value, "000"))

                funMascaraDespesa = True

            Else
                ' The first recordset is closed before rs is reused for the second query, because
                ' no row was found in Despesa.
                rs.Close()

                ' The same code is then looked up as a secondary expense, and a hit there is
                ' formatted exactly as above.
                glbSQL = "SELECT * FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parCdDespesa

                If supCreateRecordset(glbSQL, tpPadrao, glbDatabasemvto, glbDatabaseMvtoODBC, tpRead, glbPlataforma, rs) Then

                    If Not rs.EOF Then
                        glbMascDespesaCat.Value = fugRetornacdNaturezaDespesa(rs.Fields("idNaturezaDespesa").Value)
                        If glbPortaria42 = 1 Then
                            glbMascDespesaFun.Value = Format6(rs.Fields("cdFuncao").Value, "00") & Format6(rs.Fields("cdPrograma").Value, "00") & Format6(rs.Fields("cdSubprograma").Value, "000")
                        ElseIf glbPortaria42 = 2 Then
                            glbMascDespesaFun.Value = Format6(rs.Fields("cdFuncao").Value, "00") & Format6(rs.Fields("cdPrograma").Value, "000") & Format6(rs.Fields("cdSubprograma").Value, "0000")
                        End If
                        glbMascDespesaOU = Format6(rs.Fields("cdOrgao").Value, "00")
                        glbMascDespesaOU = glbMascDespesaOU & "." & Format6(rs.Fields("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"))
                        If glbUsaDepartamento Then
                            glbMascDespesaOU = glbMascDespesaOU & "." & Format6(rs.Fields("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")))
                        End If
                        glbMascDespesaPA.Value = CStr(rs.Fields("cdDestino").Value & "." & Format6(rs.Fields("cdProjetoAtividade").Value, "000") & Format6(rs.Fields("cdSubprojetoSubatividade").Value, "000"))

                        funMascaraDespesa = True

                    Else
                        ' The code is in neither table, so the masks keep the values set by the
                        ' initializer.
                        funMascaraDespesa = False
                    End If
                Else
                    ' The first recordset was already closed above, so this failure path rolls
                    ' back and exits without closing anything.
                    Call sugRollback()
                    Exit Function
                End If

            End If
            ' Closes whichever recordset is still open: the Despesa recordset on a hit, or the
            ' DespesaSecundaria recordset otherwise.
            rs.Close()
        Else
            ' If the first query cannot be opened, the function rolls back and returns the default
            ' False.
            Call sugRollback()
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' For the UsuarioAutenticado role, fetches every responsible person registered for the unit
    ''' and date and returns the one whose CPF equals the logged-in user's CPF. For every other role
    ''' it asks the service for a single responsible person. The caller treats a Nothing result as a
    ''' missing registration.
    ''' </summary>
    Private Function FunObterResponsavel(ByVal parIdentificadorPessoa As GARMETIX.Financeira.Dominio.TipoIdentificadorPessoaEnum, ByVal parUnidadeGestora As Integer, ByVal parOrgao As Integer, ByVal parUnidade As Integer, ByVal parSubUnidade As Integer, ByVal parData As DateTime) As PPAPessoaViewModel

        Dim servico As IPessoaServico = New GARMETIX.Financeira.Aplicacao.PessoaServico(False)

        If parIdentificadorPessoa = TipoIdentificadorPessoaEnum.UsuarioAutenticado Then
            Dim usuarioServico As GARMETIX.Financeira.Aplicacao.IUsuarioServico = New GARMETIX.Financeira.Aplicacao.UsuarioServico(False)
            ' Maps the legacy logged-in user code glbcdUsuarioAutentica to its user record, which
            ' is only needed for its CPF.
            Dim usuarioLogadoVB6 = usuarioServico.ObterPorCdUsuarioSistema(glbcdUsuarioAutentica, glbDatabaseMvtoODBC)
            Dim responsaveis = servico.ObterResponsaveis(parIdentificadorPessoa,
                                                        parUnidadeGestora,
                                                        parOrgao,
                                                        parUnidade,
                                                        parSubUnidade,
                                                        parData,
                                                        glbDataBasePAODBC)

            ' FirstOrDefault yields Nothing when no registered person has the user's CPF, so an
            ' empty list and a CPF mismatch end the same way.
            If responsaveis.Count > 0 Then
                Return responsaveis.Where(Function(x) x.txNumeroCPF = usuarioLogadoVB6.txCPF).FirstOrDefault()
            End If
            Return Nothing
        End If
        Return servico.ObterResponsavel(parIdentificadorPessoa,
                                        parUnidadeGestora,
                                        parOrgao,
                                        parUnidade,
                                        parSubUnidade,
                                        parData,
                                        glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Reads the form configuration for the form and its management unit, keeps one entry per role
    ''' found, and resolves each role to a person. parConfigurouMovimentoPessoa is True only when
    ''' configuration rows exist. The function returns False when the configuration query fails,
    ''' with no message set, or when a role has no person, with parMensagemErro filled. It returns
    ''' True when there is nothing to configure or when every role is found.
    ''' </summary>
    Public Function fugMontaCodigoResponsaveis(ByVal pardtMovimento As Date, ByRef parConfigurouMovimentoPessoa As Boolean,
                                           ByRef parListaPessoas As ICollection(Of PPAPessoaViewModel),
                                           ByRef parMensagemErro As String,
                                           ByVal paridFormularioGerador As CodigoImpressaoFormularioConfiguracao,
                                           ByVal parcdUGFormulario As Short,
                                           ByVal parCdUnidadeGestora As Short,
                                           ByVal parCdOrgao As Short,
                                           ByVal parcdUnidade As Short,
                                           ByVal parCdSubunidade As Short) As Boolean

        Dim rs As DAORecordset
        Dim SQLAux As String
        Dim objPessoa As PPAPessoaViewModel
        Dim tipoPessoaServico As TipoIdentificadorPessoaServico
        Dim existeRegra As Boolean

        Dim listaPessoasConfiguradas As ICollection(Of PPAPessoaViewModel) = New List(Of PPAPessoaViewModel)

        ' Whether document-management integration is active decides if the authenticated-user
        ' codes 901–905 are included in the query.
        Dim _servicoIntegracaoGestaoDocumentos As IIntegracaoGestaoDocumentosServico = New IntegracaoGestaoDocumentosServico(False)
        Dim integradoGestaoDocumentos As Boolean = _servicoIntegracaoGestaoDocumentos.Integrado()

        parConfigurouMovimentoPessoa = False
        ' The caller's list is emptied at once. If configuration exists, it is later replaced by a
        ' new list rather than refilled.
        If Not parListaPessoas Is Nothing Then
            parListaPessoas.Clear()
        End If

        ' For form 12, UG 3 and active integration, the filter becomes "(cdCampoGerador between
        ' 701 AND 755 OR cdCampoGerador between 901 AND 905)". The closing parenthesis keeps the
        ' OR inside the AND conditions.
        SQLAux = "SELECT cdCampoGerador from ConfiguracaoFormulario where idFormularioGerador = " & paridFormularioGerador

        SQLAux = SQLAux & "  AND cdUnidadeGestora = " & parcdUGFormulario
        SQLAux = SQLAux & " AND (cdCampoGerador between 701 AND 755 "
        If integradoGestaoDocumentos Then SQLAux = SQLAux & " OR cdCampoGerador between 901 AND 905"
        SQLAux = SQLAux & ")"

        ' A failed query returns False. A query that returns no rows counts as success, with
        ' nothing to record and the flag left False.
        If Not supConsultaSQL(SQLAux, tpNoData, glbDataBaseCPODBC, rs) Then
            Exit Function
        Else
            If rs.EOF = True Then
                rs.Close()

                fugMontaCodigoResponsaveis = True
                Exit Function
            End If
        End If

        parConfigurouMovimentoPessoa = True

        parListaPessoas = New List(Of PPAPessoaViewModel)

        While Not rs.EOF

            objPessoa = New PPAPessoaViewModel()

            ' Each block of five consecutive codes maps to one role; for example, 723 falls in
            ' 721–725 and becomes Analista. The blocks match the ranges used in the query filter.
            If rs.Fields("cdCampoGerador").Value >= 701 And rs.Fields("cdCampoGerador").Value <= 705 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.Ordenador

            ElseIf rs.Fields("cdCampoGerador").Value >= 706 And rs.Fields("cdCampoGerador").Value <= 710 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.Prefeito

            ElseIf rs.Fields("cdCampoGerador").Value >= 711 And rs.Fields("cdCampoGerador").Value <= 715 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.AuxiliarForaDeBase

            ElseIf rs.Fields("cdCampoGerador").Value >= 716 And rs.Fields("cdCampoGerador").Value <= 720 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.ResponsavelUnidadeExecutora

            ElseIf rs.Fields("cdCampoGerador").Value >= 721 And rs.Fields("cdCampoGerador").Value <= 725 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.Analista

            ElseIf rs.Fields("cdCampoGerador").Value >= 726 And rs.Fields("cdCampoGerador").Value <= 730 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.Coordenador

            ElseIf rs.Fields("cdCampoGerador").Value >= 731 And rs.Fields("cdCampoGerador").Value <= 735 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.Tesoureiro

            ElseIf rs.Fields("cdCampoGerador").Value >= 736 And rs.Fields("cdCampoGerador").Value <= 740 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.ResponsavelPreempenho

            ElseIf rs.Fields("cdCampoGerador").Value >= 741 And rs.Fields("cdCampoGerador").Value <= 745 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.Contador

            ElseIf rs.Fields("cdCampoGerador").Value >= 746 And rs.Fields("cdCampoGerador").Value <= 750 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.ControleInterno

            ElseIf rs.Fields("cdCampoGerador").Value >= 751 And rs.Fields("cdCampoGerador").Value <= 755 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.OrdenadorSuplente

            ElseIf rs.Fields("cdCampoGerador").Value >= 901 And rs.Fields("cdCampoGerador").Value <= 905 Then
                objPessoa.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.UsuarioAutenticado

            End If

            ' Different codes in the same block, such as 701 and 703, produce a single Ordenador
            ' entry, so each role is looked up only once.
            existeRegra = False

            For Each item In listaPessoasConfiguradas
                If item.tipoIdentificadorPessoa = objPessoa.tipoIdentificadorPessoa Then
                    existeRegra = True
                    Exit For
                End If
            Next

            If existeRegra = False Then
                listaPessoasConfiguradas.Add(objPessoa)
            End If

            rs.MoveNext()
        End While

        rs.Close()

        ' Roles are resolved in the order they were first seen, for the expense's own UG, órgão,
        ' unidade, subunidade and the movement date. The first role with no person stops the loop,
        ' leaving parListaPessoas partly filled.
        For Each responsavel In listaPessoasConfiguradas

            objPessoa = FunObterResponsavel(responsavel.tipoIdentificadorPessoa,
                                            parCdUnidadeGestora,
                                            parCdOrgao,
                                            parcdUnidade,
                                            parCdSubunidade,
                                            pardtMovimento)
            If objPessoa Is Nothing Then
                tipoPessoaServico = New TipoIdentificadorPessoaServico()
                ' Builds the message with the órgão and unidade always at 2 digits. Órgão 2 and
                ' unidade 5 give "(02.05)", and a subunidade of 7 switches the wording to
                ' Subunidade and gives "(02.05.007)".
                parMensagemErro = "Não foi encontrada uma pessoa cadastrada como '" & tipoPessoaServico.ObterDescricao(responsavel.tipoIdentificadorPessoa)
                parMensagemErro &= "' para a " & If(parCdSubunidade > 0, "Subunidade", "Unidade") & " Orçamentária da Despesa (" & Format6(parCdOrgao, "00")
                parMensagemErro &= "." & Format6(parcdUnidade, "00") & If(parCdSubunidade > 0, "." & Format6(parCdSubunidade, "000"), "") & ")"
                ' This extra clause is needed because, for the authenticated-user role, a CPF
                ' mismatch also returns Nothing.
                parMensagemErro &= If(responsavel.tipoIdentificadorPessoa = TipoIdentificadorPessoaEnum.UsuarioAutenticado, " ou a mesma não possui o mesmo CPF do usuário autenticado", "")
                parMensagemErro &= "."
                parMensagemErro &= vbNewLine & vbNewLine
                parMensagemErro &= "Efetue o cadastro para continuar o processo."

                fugMontaCodigoResponsaveis = False
                Exit Function
            End If

            parListaPessoas.Add(objPessoa)

        Next

        fugMontaCodigoResponsaveis = True

        Exit Function

    End Function

    ''' <summary>
    ''' Returns the management unit whose form configuration should be read. It queries
    ''' ConfiguracaoFormulario only when glbTipoInstituicao is 1 and the unit differs from
    ''' glbCdUgCriacao; otherwise it returns the given unit unchanged. The query filters on the same
    ''' unit it reads back and passes parCdUnidadeGestora to supValorSQL as well.
    ''' </summary>
    Public Function funRetornaUGFormulario(ByVal parCdUnidadeGestora As Short,
                                           ByVal paridFormularioGerador As Short) As Short
        Dim SQLAux As String

        ' Val turns glbCdUgCriacao into a number so it can be compared with the Short parameter.
        If glbTipoInstituicao = 1 AndAlso parCdUnidadeGestora <> Val(glbCdUgCriacao) Then
            SQLAux = "SELECT TOP 1 cdUnidadeGestora FROM ConfiguracaoFormulario Where idFormularioGerador = " & paridFormularioGerador
            SQLAux = SQLAux & " And cdUnidadeGestora = " & parCdUnidadeGestora
            funRetornaUGFormulario = supValorSQL(SQLAux, tpNoData, glbDataBaseCPODBC, "cdUnidadeGestora", parCdUnidadeGestora)

        Else
            funRetornaUGFormulario = parCdUnidadeGestora
        End If

    End Function

    ''' <summary>
    ''' Reads the management unit that owns an órgão/unidade pair from orgaoUnidade through
    ''' RecordSetFinanceira over ODBC. It overwrites the shared glbSQL while doing so.
    ''' </summary>
    Public Function fugRetornaUGOrgao(ByVal parCdOrgao As Short, ByVal parCdUnidade As Short) As Short
        Dim ObjRsFin As RecordSetFinanceira

        ObjRsFin = New RecordSetFinanceira
        glbSQL = " SELECT cdunidadegestora"
        glbSQL = glbSQL & "  FROM orgaoUnidade"
        glbSQL = glbSQL & " WHERE cdunidade = " & parCdUnidade
        glbSQL = glbSQL & "   AND cdOrgao = " & parCdOrgao
        ObjRsFin.setSQL(glbSQL, TIPO_ODBC)
        ObjRsFin.Exec()

        fugRetornaUGOrgao = ObjRsFin.Fields("cdUnidadeGestora")

    End Function

    ''' <summary>
    ''' Finds the órgão, unidade and departamento of an empenho and returns them through the ByRef
    ''' parameters. For empenhos issued before glbExercicio, the query reads the Restos columns from
    ''' Empenho alone, aliased to the usual names so the reading code stays the same. For the
    ''' current year, it joins DATAVIEW_DESPESA on the expense code and management unit.
    ''' </summary>
    Private Function funCarregaOrgaoUnidade(ByVal parCdUnidadeGestora As Short,
                                    ByVal parDtAnoEmissao As Short,
                                    ByVal parnrEmpenho As String,
                                    ByRef parCdOrgao As Short,
                                    ByRef parcdUnidade As Short,
                                    ByRef parCdSubunidade As Short) As Boolean

        Dim rsBusca As DAORecordset
        Dim SQLAux As String

        SQLAux = ""

        If parDtAnoEmissao < glbExercicio Then
            ' In this branch the SELECT ends with "FROM " and only Empenho is appended next, so no
            ' join table is involved.
            SQLAux = "SELECT cdOrgaoRestos cdOrgao, cdUnidadeRestos cdUnidade, cdDepartamentoRestos cdDepartamento"
            SQLAux = SQLAux & " FROM "
        Else
            SQLAux = "SELECT cdOrgao, cdUnidade, cdDepartamento"
            SQLAux = SQLAux & " FROM DATAVIEW_DESPESA, "
        End If

        SQLAux = SQLAux & " EMPENHO "
        SQLAux = SQLAux & " WHERE Empenho.cdUnidadeGestora = " & parCdUnidadeGestora
        SQLAux = SQLAux & "   AND Empenho.dtAnoEmissao = " & parDtAnoEmissao
        ' nrEmpenho is text, so it goes through funSQLAjustaString rather than being concatenated
        ' raw like the numeric keys.
        SQLAux = SQLAux & "   AND Empenho.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)

        If parDtAnoEmissao = glbExercicio Then
            SQLAux = SQLAux & "  AND Empenho.cdDespesa = DATAVIEW_DESPESA.cdDespesa"
            SQLAux = SQLAux & "  AND Empenho.cdUnidadeGestora = DATAVIEW_DESPESA.cdUnidadeGestora"
        End If


        If supCreateRecordset(SQLAux, tpPadrao, glbDatabasemvto, glbDatabaseMvtoODBC, tpRead, glbPlataforma, rsBusca) Then

            ' When no row matches, the outputs keep the caller's values, which start at 0 in
            ' fugGravaMovimentoPessoa.
            If Not rsBusca.EOF Then
                parCdOrgao = rsBusca.Fields("cdOrgao").Value
                parcdUnidade = rsBusca.Fields("cdUnidade").Value
                parCdSubunidade = rsBusca.Fields("cdDepartamento").Value
            End If

            rsBusca.Close()

            ' The function returns True whenever the query runs, whether or not a row was found.
            ' It returns False only when the recordset cannot be created.
            funCarregaOrgaoUnidade = True
        End If
    End Function

    ''' <summary>
    ''' Entry point for recording the responsible people of an empenho movement, identified by UG,
    ''' year, number and sequence. It returns True when the work completes, including when the form
    ''' has no responsible-person configuration. It returns False when a step fails, with
    ''' parMensagemErro set for a missing person or a failed write.
    ''' </summary>
    Public Function fugGravaMovimentoPessoa(ByVal parCdUnidadeGestora As Short,
                                    ByVal parDtAnoEmissao As Short,
                                    ByVal parnrEmpenho As String,
                                    ByVal parNrSequencia As Integer,
                                    ByVal paridFormulario As Short,
                                    ByVal pardtMovimento As Date,
                                    ByRef parMensagemErro As String) As Boolean

        Dim parConfigurouMovimentoPessoa As Boolean
        Dim parOrgao As Short, parUnidade As Short, parSubunidade As Short
        Dim parListaPessoas As ICollection(Of PPAPessoaViewModel)

        ' parOrgao, parUnidade and parSubunidade start at 0 and stay 0 if the empenho row is not
        ' found.
        If funCarregaOrgaoUnidade(parCdUnidadeGestora, parDtAnoEmissao, parnrEmpenho, parOrgao, parUnidade, parSubunidade) = False Then Exit Function

        ' The form configuration is read for the unit chosen by funRetornaUGFormulario, while
        ' people are looked up for the empenho's own unit and organization.
        If fugMontaCodigoResponsaveis(pardtMovimento, parConfigurouMovimentoPessoa, parListaPessoas, parMensagemErro, paridFormulario, funRetornaUGFormulario(parCdUnidadeGestora, paridFormulario), parCdUnidadeGestora, parOrgao, parUnidade, parSubunidade) = False Then Exit Function

        ' Nothing is written when the form has no responsible-person configuration, yet the
        ' function still reports success.
        If parConfigurouMovimentoPessoa Then
            If funGravaMovimentoPessoa(parCdUnidadeGestora, parNrSequencia, parListaPessoas) = False Then
                parMensagemErro = "Erro na gravação da tabela de controle de responsáveis!"
                Exit Function
            End If
        End If
        fugGravaMovimentoPessoa = True

        Exit Function

    End Function

    ''' <summary>
    ''' Stores the resolved people for the movement keyed by UG and sequence through
    ''' MovimentoPessoaServico.Adicionar, against the movement database, and returns that service's
    ''' result.
    ''' </summary>
    Public Function funGravaMovimentoPessoa(ByVal parUG As Short,
                                      ByVal parnrSequencia As Integer,
                                       ByVal parListaPessoas As ICollection(Of PPAPessoaViewModel)) As Boolean

        Dim servico As New MovimentoPessoaServico(False)
        Return servico.Adicionar(parUG,
                                 parnrSequencia,
                                 parListaPessoas,
                                 glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Writes one MovimentoPessoa row in fixed columns, one argument per column, keyed by
    ''' cdUnidadeGestora and nrSequencia through clsContainerDB over ODBC.
    ''' </summary>
    Public Function funGravaMovimentoPessoa(ByVal parUG As Short,
                                            ByVal parSequencia As Integer,
                                            ByVal parOrdenadorPrincipal As Short,
                                            ByVal parOrdenadorSecundario As Short,
                                            ByVal parRespLiqPrincipal As Short,
                                            ByVal parRespLiqSecundario As Short,
                                            ByVal parRespPagPrincipal As Short,
                                            ByVal parRespPagSecundario As Short,
                                            ByVal parContadorPrincipal As Short,
                                            ByVal parContadorSecundario As Short,
                                            ByVal parControleInternoPrincipal As Short,
                                            ByVal parControleInternoSecundario As Short,
                                            ByVal parPrefeito As Short) As Boolean

        Dim obj As New clsContainerDB

        obj.Inicializar("MovimentoPessoa", TIPO_ODBC, tpNoData)
        ' With the update-insert service and the two key fields, cdUnidadeGestora plus nrSequencia
        ' identify the row being written.
        obj.Servico = enumContainerDBServico.enuUpdateInsert
        obj.CamposChave = "cdUnidadeGestora,nrSequencia"
        obj.Fields("cdUnidadeGestora").AsInteger = parUG
        obj.Fields("nrSequencia").AsInteger = parSequencia
        obj.Fields("cdOrdenadorPrincipal").AsInteger = parOrdenadorPrincipal
        obj.Fields("cdOrdenadorSecundario").AsInteger = parOrdenadorSecundario
        obj.Fields("cdRespLiqPrincipal").AsInteger = parRespLiqPrincipal
        obj.Fields("cdRespLiqSecundario").AsInteger = parRespLiqSecundario
        obj.Fields("cdRespPagPrincipal").AsInteger = parRespPagPrincipal
        obj.Fields("cdRespPagSecundario").AsInteger = parRespPagSecundario
        obj.Fields("cdContadorPrincipal").AsInteger = parContadorPrincipal
        obj.Fields("cdContadorSecundario").AsInteger = parContadorSecundario
        obj.Fields("cdControleInternoPrincipal").AsInteger = parControleInternoPrincipal
        obj.Fields("cdControleInternoSecundario").AsInteger = parControleInternoSecundario
        obj.Fields("cdPrefeito").AsInteger = parPrefeito
        Return obj.Executar()

    End Function


End Module
