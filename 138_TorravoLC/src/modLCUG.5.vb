Imports VBLibrary
Imports SULibrary
Imports [AS].Comum

Partial Public Module modLCUG
#Region "Messages"
#End Region

#Region "Constants"
#End Region

#Region "Enumerations"
#End Region

#Region "Properties"
#End Region

    ''' <summary>
    ''' funValidaNrContratoPorUGInformada()
    ''' Função responsável por verificar se o nrInstrumentoContratual existe na base.
    ''' </summary>
    ''' <param name="pardtAno">Ano do Contrato</param>
    ''' <param name="parcdUG">Código da Unidade Gestora (não possui sequencia direta no 
    ''' caso de não possuir configuração própria numérica)</param>
    ''' <param name="parnrContrato">Número de Contrato</param>
    ''' <param name="parTpContrato">Tipo de Contrato</param>
    ''' <returns>false = retornado se não for válido, true = retornado se for válido</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function funValidaNrContratoPorUGInformada(ByVal pardtAno As Short, _
                                                       ByVal parcdUG As Short, _
                                                       ByVal parnrContrato As Integer, _
                                                       ByVal parTpContrato As Short, _
                                                       ByRef parMensagem As String, _
                                                  Optional ByVal parInc As Boolean = True, _
                                                  Optional ByVal parCdUGOriginal As Short = 0) As Boolean

        Dim strSQL As String = ""
        Dim rsVerificaContrato As DAORecordset = Nothing
        Dim rsVerificaConfig As DAORecordset = Nothing
        Dim rsCaminhoMELVIREN As DAORecordset = Nothing
        ''' Declaração da Função com o mesmo nome da função que está no frmManutencao, onde a única diferença é que 
        ''' a estrutura aqui foi modificada para verificar o parametrização da UG primeiramente antes de verificar
        ''' a parametrização da sequência direta da UG. Devido a regra que os contratos do portal de credenciamento
        ''' estão sempre vindo com a parametrização da UG (FUNRETORNAUGPARAMETRIZADA), foi necessário inverter as 
        ''' verificações para que o sistema entendesse se os números de contrato seguem sequência direta, e caso 
        ''' seja parametrizada para seguir a sequência direta ele irá verificar a sequência direta da UG que está 
        ''' sendo cadastrada.
        ''' Diferença entre esta função e a (funVerificaContratoMesmaUGInformada) é que esta verifica qualquer tipo 
        ''' de contrato e a outra verifica apenas os tipos de contratos 0,1,2,3,4 (não seguindo esses com UGs 
        ''' Administrativas) 

        Try
            ' The result starts as True and is set to False only when a matching number is found.
            ' A failed query, a missing configuration row, or an exception caught below leaves it
            ' True, so the number is treated as valid in those cases.
            funValidaNrContratoPorUGInformada = True

            strSQL = "SELECT C.idSequenciaPropria, UG.idTipoInstituicao FROM PARAMETROSUGCONTRATO C "
            strSQL = strSQL & " INNER JOIN UNIDADEGESTORA UG ON C.cdUnidadeGestora = UG.cdUnidadeGestora"
            strSQL = strSQL & " AND UG.dtAno = "
            ' Takes each unit's latest UNIDADEGESTORA row at or before the given year. This way a
            ' unit with no row for that exact year still resolves, and idTipoInstituicao comes
            ' from that row.
            strSQL = strSQL & "                             (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            strSQL = strSQL & "                               WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora"
            strSQL = strSQL & "                                 AND UG2.dtAno <= " & pardtAno
            strSQL = strSQL & "                             ) "
            strSQL = strSQL & " WHERE C.dtAno = " & pardtAno
            strSQL = strSQL & "   AND C.cdUnidadeGestora = " & parcdUG
            strSQL = strSQL & "   AND C.tpInstrumentoContratual = " & parTpContrato

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsVerificaConfig) Then
                Exit Function
            End If

            ' With no PARAMETROSUGCONTRATO row for this unit, year and contract type, no check is
            ' made and the number is accepted.
            If Not rsVerificaConfig.EOF Then
                ' A unit with its own sequence ("S") that is not administrative (idTipoInstituicao
                ' 1) is not checked here. Only units that share a sequence, and administrative
                ' units, go on to the duplicate search.
                If rsVerificaConfig.dbItem("idSequenciaPropria").Value = "S" And _
                    rsVerificaConfig.dbItem("idTipoInstituicao").Value <> 1 Then
                    ''' Não há parametrização e a UG não é administrativa de contrato.
                    rsVerificaConfig.Close()
                    Exit Function
                End If
                ' Contract types below 5 are looked up in INSTRUMENTOCONTRATUAL. Type 5 and above
                ' are looked up in CONTRATOCESSAOUSO.
                If parTpContrato < 5 Then
                    ' When parInc is True (the default), the unit list comes from parcdUG.
                    ' Otherwise it is built from parCdUGOriginal through
                    ' funRetornaUGsSequenciaDiretaSemOriginal.
                    If parInc = True Then
                        strSQL = " SELECT nrInstrumentoContratual FROM INSTRUMENTOCONTRATUAL I"
                        strSQL = strSQL & " WHERE I.dtAnoinstrumentoContratual = " & pardtAno
                        strSQL = strSQL & " AND I.tpInstrumentoContratual = " & parTpContrato
                        ' The sharing units are read for this contract type, so each type has its
                        ' own shared sequence. The list leaves out parcdUG itself, so the query
                        ' looks for the number in other units only.
                        strSQL = strSQL & " AND I.cdUnidadeGestora IN (" & funRetornaUGsSequenciaDireta(parcdUG, pardtAno, "PARAMETROSUGCONTRATO", parTpContrato) & ")"
                        strSQL = strSQL & " AND I.nrInstrumentoContratual = " & parnrContrato

                        ' Only for state PR and contract type 1, the credentialing contracts in
                        ' the MELVIREN database are added to the same search.
                        If (glbUF.Value = "PR" And parTpContrato = 1) Then
                            glbSQL = " SELECT DSVALOR FROM PARAMETROSGERAIS WHERE DSCHAVE = 'CaminhoMELVIREN' "

                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsCaminhoMELVIREN) Then
                                Exit Function
                            End If

                            If Not rsCaminhoMELVIREN.EOF Then
                                If rsCaminhoMELVIREN.dbItem("dsValor").Value <> "" Then
                                    ' Outside the desktop environment the folder comes from
                                    ' supCaminhoAplicacao(). The stored CaminhoMELVIREN value is then
                                    ' only a switch: if it is empty, MELVIREN is skipped.
                                    Dim strCaminhoMELVIREN = If(supAmbienteDesktop() = False, _
                                                            supCaminhoAplicacao(), _
                                                            rsCaminhoMELVIREN.dbItem("dsValor").Value)

                                    ''' CONECTANDO NO BANCO DO MELVIREN
                                    If supAbreBancoDadosODBC(strCaminhoMELVIREN + If(Right(strCaminhoMELVIREN, 1) = "\", "", "\") & "MELVIREN.INI", "ODBC32", glbDatabaseODBCIAPR) Then
                                        ' The UNION ALL is appended only after the MELVIREN connection
                                        ' opens. If it does not open, only the local table is
                                        ' searched and no error is raised.
                                        strSQL = strSQL + " UNION ALL "
                                        ' The table is qualified with the MELVIREN database name taken
                                        ' from the connection. This lets the single query, run on
                                        ' glbDatabase, read both databases.
                                        strSQL = strSQL & " SELECT nrInstrumentoContratual FROM " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.LC_CONTRATOCREDENCIAMENTO CONTCRED "
                                        strSQL = strSQL & " Where CONTCRED.dtAnoinstrumentoContratual = " & pardtAno
                                        strSQL = strSQL & " AND CONTCRED.tpInstrumentoContratual = " & parTpContrato
                                        strSQL = strSQL & " AND CONTCRED.cdUnidadeGestora IN (" & funRetornaUGsSequenciaDireta(parcdUG, pardtAno, "PARAMETROSUGCONTRATO", parTpContrato) & ") "
                                        strSQL = strSQL & " AND CONTCRED.nrInstrumentoContratual = " & parnrContrato
                                    End If
                                End If

                                ' Closed only when the recordset had rows. An empty recordset is
                                ' left open.
                                rsCaminhoMELVIREN.Close()
                            End If
                        End If

                        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsVerificaContrato) Then
                            Exit Function
                        End If

                        ' Any row from either source means the number is taken. The union does not
                        ' need to remove duplicates.
                        If Not rsVerificaContrato.EOF Then
                            parMensagem = "O número informado já está sendo utilizado por outra Unidade Gestora que segue a mesma sequência de numeração."
                            funValidaNrContratoPorUGInformada = False
                            ' rsVerificaConfig is not closed on this path before exiting.
                            rsVerificaContrato.Close()
                            ''' O contrato que está sendo cadastrado não pode utilizar a sequência direta da 
                            ''' UG Parametrizada, pois existe um governamental com o mesmo número na sequência.
                            Exit Function
                        End If
                        rsVerificaContrato.Close()
                    Else
                        strSQL = " SELECT nrInstrumentoContratual FROM INSTRUMENTOCONTRATUAL I"
                        strSQL = strSQL & " WHERE I.dtAnoinstrumentoContratual = " & pardtAno
                        strSQL = strSQL & " AND I.tpInstrumentoContratual = " & parTpContrato
                        strSQL = strSQL & " AND I.cdUnidadeGestora IN (" & funRetornaUGsSequenciaDiretaSemOriginal(pardtAno, parCdUGOriginal, parTpContrato) & ")"
                        strSQL = strSQL & " AND I.nrInstrumentoContratual = " & parnrContrato

                        If (glbUF.Value = "PR" And parTpContrato = 1) Then
                            glbSQL = " SELECT DSVALOR FROM PARAMETROSGERAIS WHERE DSCHAVE = 'CaminhoMELVIREN' "

                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsCaminhoMELVIREN) Then
                                Exit Function
                            End If

                            If Not rsCaminhoMELVIREN.EOF Then
                                If rsCaminhoMELVIREN.dbItem("dsValor").Value <> "" Then
                                    Dim strCaminhoMELVIREN = If(supAmbienteDesktop() = False, _
                                                            supCaminhoAplicacao(), _
                                                            rsCaminhoMELVIREN.dbItem("dsValor").Value)

                                    ''' CONECTANDO NO BANCO DO MELVIREN
                                    If supAbreBancoDadosODBC(strCaminhoMELVIREN + If(Right(strCaminhoMELVIREN, 1) = "\", "", "\") & "MELVIREN.INI", "ODBC32", glbDatabaseODBCIAPR) Then
                                        strSQL = strSQL + " UNION ALL "
                                        strSQL = strSQL & " SELECT CONTCRED.nrInstrumentoContratual FROM LC_CONTRATOCREDENCIAMENTO CONTCRED "
                                        strSQL = strSQL & " Where CONTCRED.dtAnoinstrumentoContratual = " & pardtAno
                                        strSQL = strSQL & " AND CONTCRED.tpInstrumentoContratual = " & parTpContrato
                                        strSQL = strSQL & " AND CONTCRED.cdUnidadeGestora IN (" & funRetornaUGsSequenciaDiretaSemOriginal(pardtAno, parCdUGOriginal, parTpContrato) & ")"
                                        strSQL = strSQL & " AND CONTCRED.nrInstrumentoContratual = " & parnrContrato
                                    End If
                                End If

                                rsCaminhoMELVIREN.Close()
                            End If
                        End If

                        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsVerificaContrato) Then
                            Exit Function
                        End If

                        If Not rsVerificaContrato.EOF Then
                            parMensagem = "O número informado já está sendo utilizado por outra Unidade Gestora que segue a mesma sequência de numeração."
                            funValidaNrContratoPorUGInformada = False
                            rsVerificaContrato.Close()
                            ''' O contrato que está sendo cadastrado não pode utilizar a sequência direta da 
                            ''' UG Parametrizada, pois existe um governamental com o mesmo número na sequência.
                            Exit Function
                        End If
                        rsVerificaContrato.Close()

                    End If
                Else
                    ' Here the lookup has no contract-type filter. The type only affects which
                    ' units funRetornaUGsSequenciaDireta returns.
                    strSQL = " SELECT nrContrato FROM CONTRATOCESSAOUSO"
                    strSQL = strSQL & " WHERE dtAnoContrato = " & pardtAno
                    strSQL = strSQL & " AND cdUnidadeGestora IN (" & funRetornaUGsSequenciaDireta(parcdUG, pardtAno, "PARAMETROSUGCONTRATO", parTpContrato) & ")"
                    strSQL = strSQL & " AND nrContrato = " & parnrContrato
                    If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsVerificaContrato) Then
                        Exit Function
                    End If

                    If Not rsVerificaContrato.EOF Then
                        parMensagem = "O número informado já está sendo utilizado por outra Unidade Gestora que segue a mesma sequência de numeração."
                        funValidaNrContratoPorUGInformada = False
                        rsVerificaContrato.Close()
                        ''' O contrato que está sendo cadastrado não pode utilizar a sequência direta da 
                        ''' UG Parametrizada, pois existe um governamental com o mesmo número na sequência.
                        Exit Function
                    End If
                    rsVerificaContrato.Close()
                End If
            End If
            rsVerificaConfig.Close()

        Catch ex As Exception
            ' The message is shown and the function returns the True value set above.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' funValidaNrModalidadePorUGInformada()
    ''' Função responsável por verificar se o Nr da modalidade existe na base.
    ''' </summary>
    ''' <param name="pardtAno">Ano do Processo</param>
    ''' <param name="parcdUG">Código da Unidade Gestora (não possui sequencia direta no 
    ''' caso de não possuir configuração própria numérica)</param>
    ''' <param name="parNrModalidade">Nr da Modalidade</param>
    ''' <param name="parcdTipoProcesso">Tipo da Modalidade</param>
    ''' <param name="parMensagem">Mensagem de retorno en caso de numero de modalidade já existir.</param>
    ''' <returns>false = retornado se não for válido, true = retornado se for válido</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function funValidaNrModalidadePorUGInformada(ByVal pardtAno As Short, _
                                                       ByVal parcdUG As Short, _
                                                       ByVal parNrModalidade As Integer, _
                                                       ByVal parcdTipoProcesso As Short, _
                                                       ByVal parCdTipoModalidade As Short, _
                                                       ByRef parMensagem As String, _
                                                       Optional ByVal parNrProcessoIgnorar As Integer = -1) As Boolean
        Dim strSQL As String = ""
        Dim rsVerificaNrModalidade As DAORecordset = Nothing
        Dim rsVerificaNrSeqDiretaUG As DAORecordset = Nothing
        Try
            funValidaNrModalidadePorUGInformada = True

            ''' Aqui retorna verdadeiro
            If funPossuiUnicaUG(pardtAno) = True Then
                Exit Function
            End If

            strSQL = "SELECT M.idSequenciaPropria, UG.idTipoInstituicao FROM PARAMETROSUGMODALIDADE M "
            strSQL = strSQL & " INNER JOIN UNIDADEGESTORA UG ON M.cdUnidadeGestora = UG.cdUnidadeGestora"
            strSQL = strSQL & " AND UG.dtAno = "
            strSQL = strSQL & "                             (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            strSQL = strSQL & "                               WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora"
            strSQL = strSQL & "                                 AND UG2.dtAno <= " & pardtAno
            strSQL = strSQL & "                             ) "
            strSQL = strSQL & " WHERE M.dtAno = " & pardtAno
            strSQL = strSQL & " AND M.cdUnidadeGestora = " & parcdUG

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsVerificaNrSeqDiretaUG) Then
                Exit Function
            End If

            ' With no PARAMETROSUGMODALIDADE row for this unit and year, the number is accepted
            ' without a check.
            If Not rsVerificaNrSeqDiretaUG.EOF Then
                If rsVerificaNrSeqDiretaUG.dbItem("idSequenciaPropria").Value = "S" And _
                    rsVerificaNrSeqDiretaUG.dbItem("idTipoInstituicao").Value <> 1 Then
                    ''' Verificação de Solicitatórios por UG's essa verificação
                    ''' é realizada para verificar se o código da modalidade já existe
                    ''' para determinada UG, caso o solicitatório não seja seqüência 
                    ''' direta dentre as UG's.
                    strSQL = " SELECT UG.cdUnidadeGestora FROM PROCESSOLICITATORIO P"
                    strSQL = strSQL & " INNER JOIN PARAMETROSUGMODALIDADE M ON M.cdUnidadeGestora = P.cdUnidadeGestora"
                    strSQL = strSQL & " AND M.dtAno = P.dtAnoProcesso"
                    strSQL = strSQL & " INNER JOIN UNIDADEGESTORA UG ON P.cdUnidadeGestora = UG.cdUnidadeGestora"
                    strSQL = strSQL & " AND UG.dtAno ="
                    strSQL = strSQL & "   (SELECT MAX (UG2.DTANO)"
                    strSQL = strSQL & "    FROM UNIDADEGESTORA UG2"
                    strSQL = strSQL & "    WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
                    strSQL = strSQL & "      AND UG2.dtAno <= " & pardtAno & ")"
                    strSQL = strSQL & " WHERE P.dtAnoProcesso = " & pardtAno
                    strSQL = strSQL & " AND P.nrModalidade = " & parNrModalidade
                    ' These filters repeat the unit's own-sequence, non-administrative condition,
                    ' so rows are matched only while that configuration holds for the process
                    ' year.
                    strSQL = strSQL & " AND M.idSequenciaPropria = 'S'"
                    strSQL = strSQL & " AND UG.idTipoInstituicao <> 1"
                    strSQL = strSQL & " AND cdTipoProcesso = " & parcdTipoProcesso
                    strSQL = strSQL & " AND cdTipoModalidade = " & parCdTipoModalidade
                    strSQL = strSQL & " AND UG.cdunidadegestora = " & parcdUG
                    ' -1 means there is no process to skip. Any other value excludes that process,
                    ' so a process being edited does not collide with its own number.
                    If parNrProcessoIgnorar <> -1 Then
                        strSQL = strSQL & " AND P.nrProcesso <> " & parNrProcessoIgnorar
                    End If

                    If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsVerificaNrModalidade) Then
                        rsVerificaNrSeqDiretaUG.Close()
                        Exit Function
                    End If

                    If Not rsVerificaNrModalidade.EOF Then
                        parMensagem = "O número informado já está sendo utilizado por essa Unidade Gestora."
                        funValidaNrModalidadePorUGInformada = False
                        rsVerificaNrModalidade.Close()
                        Exit Function
                    End If
                    ' Units with their own sequence stop here. The shared-sequence search below
                    ' applies only to units that share a sequence or are administrative.
                    rsVerificaNrSeqDiretaUG.Close()
                    Exit Function
                End If

                ''' Verificação de Solicitatórios que seguem a sequência
                ''' direta dentre as UG's esta verificação é realizada para
                ''' verificar na SD se já foi utilizado o número do solicitatório
                ''' que está sendo informado.
                strSQL = "SELECT nrModalidade FROM PROCESSOLICITATORIO"
                strSQL = strSQL & " WHERE dtAnoProcesso = " & pardtAno
                strSQL = strSQL & " AND cdTipoProcesso = " & parcdTipoProcesso
                strSQL = strSQL & " AND cdTipoModalidade = " & parCdTipoModalidade
                ' No contract type is passed, because the type filter in
                ' funRetornaUGsSequenciaDireta applies only to PARAMETROSUGCONTRATO.
                strSQL = strSQL & " AND cdUnidadeGestora IN (" & funRetornaUGsSequenciaDireta(parcdUG, pardtAno, "PARAMETROSUGMODALIDADE") & ")"
                strSQL = strSQL & " AND nrModalidade = " & parNrModalidade
                If parNrProcessoIgnorar <> -1 Then
                    strSQL = strSQL & " AND nrProcesso <> " & parNrProcessoIgnorar
                End If
                If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsVerificaNrModalidade) Then
                    Exit Function
                End If

                If Not rsVerificaNrModalidade.EOF Then
                    parMensagem = "O número informado já está sendo utilizado por outra Unidade Gestora que segue a mesma sequência de numeração."
                    funValidaNrModalidadePorUGInformada = False
                    rsVerificaNrModalidade.Close()
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Builds a comma-separated list of unit codes for an SQL IN clause. It holds the units that
    ''' share one numbering sequence (idSequenciaPropria = 'N') in the year, leaving out
    ''' parCdUgAVerificar. It then appends one administrative unit. For example, checking unit 3
    ''' with sharing units 2, 3 and 5 and administrative unit 1 gives "2,5,1". Each code in the loop
    ''' gets a trailing comma, and the appended administrative code closes the list.
    ''' </summary>
    Public Function funRetornaUGsSequenciaDireta(ByVal parCdUgAVerificar As Short, _
                                                 ByVal pardtAno As Short, _
                                                 ByVal parTabela As String, _
                                        Optional ByVal parTpContrato As Short = 0) As String
        Dim rsVerificaSeqDireta As DAORecordset
        Dim rsUGUltimo As DAORecordset
        ' Any error shows the translated message and exits. The function then returns Nothing
        ' instead of a list.
        On Error GoTo TrataErro
        Dim strRetorno As String = ""

        Dim strSQL As String = " SELECT cdUnidadeGestora FROM " & parTabela
        strSQL = strSQL & " WHERE dtAno = " & pardtAno
        ' The contract table is also filtered by contract type. The modality table has no such
        ' column, so parTpContrato is ignored for it.
        If parTabela = "PARAMETROSUGCONTRATO" Then
            strSQL = strSQL & "   AND tpInstrumentoContratual = " & parTpContrato
        End If
        strSQL = strSQL & "   AND idSequenciaPropria = 'N'"

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsVerificaSeqDireta) Then
            Exit Function
        End If

        While Not rsVerificaSeqDireta.EOF
            ' The unit being checked is left out, so only other units in the sequence are listed.
            ' The administrative unit added below is appended even when it is the unit being
            ' checked.
            If rsVerificaSeqDireta.dbItem("cdUnidadeGestora").Value <> parCdUgAVerificar Then
                strRetorno = strRetorno & (rsVerificaSeqDireta.dbItem("cdUnidadeGestora").Value & ",")
            End If

            rsVerificaSeqDireta.MoveNext()
        End While
        rsVerificaSeqDireta.Close()

        ''' Prevendo que o sistema pode estar retornando valor nulo
        ''' na variável (strRetorno) é verificado a UG Administrativa
        ''' no banco da SD para que não de erro no programa.
        strSQL = "SELECT TOP 1 cdUnidadeGestora FROM UNIDADEGESTORA "
        strSQL = strSQL & " WHERE idTipoInstituicao = 1"
        strSQL = strSQL & "   AND dtAno = "
        ' The subquery finds each unit's latest year at or before pardtAno among its
        ' administrative rows only. A unit counts only if its row for that year is administrative.
        strSQL = strSQL & "                             (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
        strSQL = strSQL & "                               WHERE UG2.cdUnidadeGestora =  UNIDADEGESTORA.cdUnidadeGestora"
        strSQL = strSQL & "                                 AND UG2.dtAno <= " & pardtAno
        strSQL = strSQL & "                                 AND ug2.idtipoinstituicao = 1"
        strSQL = strSQL & "                             ) "
        strSQL = strSQL & " AND cdUnidadeGestora < 9990"
        ' With TOP 1, this ordering picks the most recent year first, then the lowest unit code.
        strSQL = strSQL & " ORDER BY dtAno DESC, cdUnidadeGestora ASC"

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsRecordset, glbPlataforma, rsUGUltimo) Then
            Exit Function
        End If

        ' With no administrative unit found, nothing is appended, and the list is whatever the
        ' loop built.
        If Not rsUGUltimo.EOF Then
            strRetorno = strRetorno & rsUGUltimo.dbItem("cdUnidadeGestora").Value
        End If

        rsUGUltimo.Close()

        funRetornaUGsSequenciaDireta = strRetorno

        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function
        Resume
    End Function
End Module
