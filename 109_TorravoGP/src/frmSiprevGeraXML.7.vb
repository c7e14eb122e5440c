' Selects the active employees with a gratified function for the SIPREV export and checks that the
' SIPREV settings they depend on exist. funSelecionaFuncaoGratificada fills the shared selection
' data and builds one SQL query. It can route that query through a temporary work table. It opens
' the result into snpWork. ValidaParametrosFuncaoGratificada must run afterwards: it walks
' snpWork, logs each missing setting under arqFuncaoGratificada and rewinds the recordset. Both
' methods share glbSQL and glbSnapShot, which each query overwrites.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL


Partial Friend Class frmSiprevGeraXML

    Inherits Torravo.GP.frmBase
    '-----------------------------------------------------------------------------------------------------

    '-----------'Rotinas para buscar a máscara da lotação--------

    '------------------------------------------------------------

    'Retorna falso se não consegue abrir um recordset com os dados do funcionário.
    Private Function funSelecionaFuncaoGratificada() As Boolean

        Try

            ' These flags are set before dadosSelecaoFuncionario is passed to
            ' subTabWorkFuncionarioCriacao and funSQLSelecao below.
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"


            dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Ativo) = True

            ' The result starts as False, so an early exit or an exception reports failure; only
            ' reaching the end sets True.
            funSelecionaFuncaoGratificada = False


            ' An organograma of 0 means none was chosen, so the main one is used. The same value
            ' feeds the mask lookup, Monta_Lotacao and the Lotacao filter in the query.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The header level is the higher of the totalization and page-break levels;
            ' totalization 3 and page break 2 gives 3.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If

            LocTamanhoMascara = 0
            ' When both levels are 0, LocTamanhoMascara stays 0 and no lotação text is built.
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            'Chama funcao que cria o arquivo work com os dados da seleção (funcionário)
            pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

            ' By default the query reads Funcionario directly; the condition below may switch it
            ' to a per-run work table.
            locTabelaWork = "Funcionario"

            'Se a data é menor que a data de referência, ou está selecionando cedência ou função
            ' Gera uma tabela WORK....
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) < VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
                 dadosSelecaoFuncionario.inCedencia Or _
                 dadosSelecaoFuncionario.inFuncao Then

                'Cria arquivo work Funcionário...
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                ' The work table name is "Work" plus the seconds since midnight in six digits;
                ' Timer 3725.4 gives "Work003725".
                Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)

            End If

            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"

            '(cdMatricula, sqContrato)
            glbSQL = glbSQL & "Funcionario.*, Funcionario.cdCargo as cargo, " & _
                "Funcionario.CdMatricula as CdMatricula, " & _
                "Funcionario.sqContrato as sqContrato, " & _
                " Lotacao.cdOrganograma, " & _
                " Lotacao.CdLotacao, " & _
                " Lotacao.NrNivel, " & _
                " SiprevVinculoEmpregaticio.cdVinculoEmpregaticioSiprev, " & _
                " SiprevCargos.dsCarreira, " & _
                " SiprevCargos.dsOrgao, " & _
                " SiprevCargos.cdPoderOrgao "

            ' These are comma joins, so every table here must be linked by a condition in the
            ' WHERE clause that follows, or rows would multiply.
            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, SiprevVinculoEmpregaticio, VinculoEmpregaticio, SiprevCargos, SIPREV_SITUACAO_CONTRATO "
            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            'Funcionar Alocado
            glbSQL = glbSQL & " AND Funcionario.InSituacaoFuncional = 1"

            'situação de contrato
            glbSQL = glbSQL & " AND SIPREV_SITUACAO_CONTRATO.CD_SITUACAO_CONTRATO = Funcionario.cdSituacaoContrato"

            ' The employee's link is mapped through VinculoEmpregaticio to
            ' SiprevVinculoEmpregaticio, so employees whose link has no SIPREV mapping drop out.
            glbSQL = glbSQL & " AND SiprevVinculoEmpregaticio.CdVinculoEmpregaticio = VINCULOEMPREGATICIO.CdVinculoEmpregaticio"
            glbSQL = glbSQL & " AND VINCULOEMPREGATICIO.CdVinculoEmpregaticio = FUNCIONARIO.CdVinculoEmpregaticio"

            ' Only employees whose cargo has a SiprevCargos row are selected.
            glbSQL = glbSQL & " AND FUNCIONARIO.cdCargo = SiprevCargos.cdCargo"

            glbSQL = glbSQL & " AND (dtRescisao is null"
            glbSQL = glbSQL & " OR (DtRescisao "
            ' The cutoff is dtDe plus one month minus one day; with dtDe 03/01/2024 it is
            ' 03/31/2024. Dates use # delimiters in month-first format.
            glbSQL = glbSQL & "         > #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "# )"

            'O campo data de rescisao deve possuir data entre a data inicial e final
            glbSQL = glbSQL & " OR ((DtRescisao "
            ' Together with the previous branch, a rescission on or after dtDe keeps the employee.
            ' A rescission on 03/10/2024 with dtDe 03/01/2024 falls in this range and is kept.
            glbSQL = glbSQL & "         Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# "
            glbSQL = glbSQL & "             and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "# )))"

            ' The user's extra selection filters are appended before ORDER BY, so they become part
            ' of the WHERE clause.
            glbSQL = glbSQL & modSELECAO.funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            glbSQL = glbSQL & " AND Funcionario.cdVinculoEmpregaticio in ( SELECT cdVinculoEmpregaticio from VinculoEmpregaticio "

            ' Only links whose TpINSS is 'E', 'T' or '2' are exported.
            glbSQL = glbSQL & " Where  (TpINSS in ('E', 'T', '2')   ) )"

            'Ordena por CPF, matrícula e contrato
            glbSQL = glbSQL & " ORDER BY Pessoa.nrCPF, Funcionario.cdmatricula, Funcionario.sqcontrato"

            'subtituindo a tabela para o GPLib... (local padrao da tabela work)
            If locTabelaWork <> "Funcionario" Then
                ' The finished SQL is rewritten to read from the work table created above.
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            ' The rows land in snpWork, which ValidaParametrosFuncaoGratificada later walks.
            If Not supCreateRecordset(glbSQL, snsNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snrADForwardOnly, glbPlataforma, snpWork) Then
                Exit Function


            End If


            funSelecionaFuncaoGratificada = True

        Catch ex As Exception

            ' The error is shown as a translated critical message, and the function returns False.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Validates the rows left in snpWork by funSelecionaFuncaoGratificada. Each problem is logged
    ''' under arqFuncaoGratificada and turns the result to False, but checking goes on, so one run
    ''' reports every gap found.
    ''' </summary>
    Public Function ValidaParametrosFuncaoGratificada() As Boolean

        'Efetuar críticas
        Dim snpTmp As DAORecordset
        Dim strSqlComplemento As String

        ValidaParametrosFuncaoGratificada = True

        strSqlComplemento = ""

        'Verifica se som há registros de função gratificada
        If snpWork.EOF Then
            ' An empty selection counts as a failure.
            log.AddMemError(arqFuncaoGratificada, "Não há função gratificada a gerar.")
            ValidaParametrosFuncaoGratificada = False
        Else

            snpWork.MoveFirst()
            While Not snpWork.EOF

                'Verificar se há parâmetros para o cargo atual
                glbSQL = "select * from siprevcargos WHERE cdCargo = " & snpWork("cdCargo").Value
                ' No target recordset is passed, so the result is read from glbSnapShot.
                If Not supCreateRecordset(glbSQL, snsNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snrADForwardOnly, glbPlataforma) Then
                    Exit Function
                End If
                'Se não há parâmetros
                If glbSnapShot.EOF Then
                    ' The message gives the cargo code and its description from arqCargo.
                    log.AddMemError(arqFuncaoGratificada, "Não foram configurados os dados do Cargo Siprev para o cargo " & snpWork("cdCargo").Value & " - " & BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCArgo", "dscargo", ""))
                    ValidaParametrosFuncaoGratificada = False
                End If

                snpWork.MoveNext()
            End While
            'Verifica se foram gerados os parâmetros de vinculoEmpregatício (Configurações dos dados Siprev)
            glbSQL = "select cdvinculoEmpregaticioSiprev from SiprevVinculoEmpregaticio where cdvinculoEmpregaticioSiprev =  0"
            ' Any mapping row with cdvinculoEmpregaticioSiprev 0 fails this check once for the
            ' whole run, whatever the employees are.
            If Not supCreateRecordset(glbSQL, snsNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snrADForwardOnly, glbPlataforma) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then
                log.AddMemError(arqFuncaoGratificada, "Não foram efetuadas as configurações dos tipos de vínculos.")
                ValidaParametrosFuncaoGratificada = False
            End If

            'Varre a função gratificada aplicada atual
            snpWork.MoveFirst()
            ' A second pass over the same rows; snpWork was rewound just above.
            While Not snpWork.EOF

                'Verifica se a situação de contrato do funcionário está configurada no Siprev
                glbSQL = "select cdSituacaoContrato from FUNCIONARIO FUN "
                glbSQL = glbSQL & " where FUN.cdMatricula = " & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " and FUN.sqContrato = " & snpWork("Sqcontrato").Value

                ' The contract situation is read again from Funcionario, by matrícula and contract
                ' sequence, into snpTmp.
                If Not supCreateRecordset(glbSQL, snsNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snrADForwardOnly, glbPlataforma, snpTmp) Then
                    Exit Function
                End If

                ' A null situation is logged as missing; otherwise the code must exist in
                ' SIPREV_SITUACAO_CONTRATO.
                If Not IsNull(snpTmp("cdSituacaoContrato").Value) Then
                    glbSQL = "SELECT 1 FROM SIPREV_SITUACAO_CONTRATO"
                    glbSQL = glbSQL & " WHERE CD_SITUACAO_CONTRATO =  " & snpTmp("cdSituacaoContrato").Value
                    If Not supCreateRecordset(glbSQL, snsNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snrADForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If
                    'Se não há parâmetros
                    If glbSnapShot.EOF Then
                        ' The employee is named as matrícula/contrato, for example "1234/1".
                        strSqlComplemento = snpWork("cdMatricula").Value & "/" & snpWork("Sqcontrato").Value & " possui situação de contrato " & snpTmp("cdSituacaoContrato").Value & " não configurada no SIPREV."
                        log.AddMemError(arqFuncaoGratificada, strSqlComplemento)
                        ValidaParametrosFuncaoGratificada = False
                    End If
                Else
                    strSqlComplemento = snpWork("cdMatricula").Value & "/" & snpWork("Sqcontrato").Value & " não possui situação contrato cadastrado."
                    log.AddMemError(arqFuncaoGratificada, strSqlComplemento)
                    ValidaParametrosFuncaoGratificada = False
                End If
                snpWork.MoveNext()
            End While
            ' Leaves snpWork on its first row for the next step that reads it.
            snpWork.MoveFirst()
        End If

    End Function

End Class
