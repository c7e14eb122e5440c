' Loads, saves and deletes the complementary termination records of one employee contract, keyed
' by matricula, contract sequence and competence year and month. glfDados holds the working row
' that callers read through Data and that Carrega fills. glfHISTORICO_RESCISAO_COMP is the
' table-bound container used for select, insert/update and delete. Grava and Exclui change that
' table first, then recompute HistoricoRescisao.dtTermoRescisao, and only after that
' Funcionario.dtCalcRescisao. They also remove the contract's stored calculations for the
' competence. The validation functions are separate checks to call before saving, and they report
' their reason through a ByRef message.
Imports System.Data.SqlClient
Imports GP.Global
Imports SULibrary
Imports GP.Calculo
Imports GP.DAO
Public Class clsRescisaoCompl
    ''' <summary>
    ''' Working row for the complementary termination. It is created with one empty row by
    ''' zzzsubInicializa and refilled by Carrega, and the contract keys are read from it when
    ''' saving, deleting and updating.
    ''' </summary>
    Private glfDados As clsContainer
    ''' <summary>
    ''' Container bound to HISTORICO_RESCISAO_COMP and reused for every select, save and delete, so
    ''' its rows are cleared before each select.
    ''' </summary>
    Dim glfHISTORICO_RESCISAO_COMP As clsContainerDB

    ''' <summary>
    ''' Adds year and month to the filter only when they are above zero. Passing only the first two
    ''' arguments therefore loads every competence of the contract, and a year with month 0 loads
    ''' all months of that year. Errors show a message box instead of being raised.
    ''' </summary>
    Public Sub Carrega(parCdMatricula As Integer, parSqContrato As Short, Optional parNrMesCompetencia As Byte = 0, Optional parNrAnoCompetencia As Short = 0)
        Dim lcWhereRescisao As String = ""
        Try
            'Carrega a Rescisao
            lcWhereRescisao = "CD_MATRICULA=" & parCdMatricula
            lcWhereRescisao &= " AND sq_Contrato=" & parSqContrato
            If parNrAnoCompetencia > 0 Then
                lcWhereRescisao &= " AND NR_ANO_COMPETENCIA = " & parNrAnoCompetencia
            End If
            If parNrMesCompetencia > 0 Then
                lcWhereRescisao &= " AND NR_MES_COMPETENCIA=" & parNrMesCompetencia
            End If

            ' Rows left by an earlier select are dropped so the result holds only rows matching
            ' this filter.
            glfHISTORICO_RESCISAO_COMP.Data.DeleteAll()
            glfHISTORICO_RESCISAO_COMP.Servico = enumContainerDBServico.enuSelect
            glfHISTORICO_RESCISAO_COMP.Selecionar(lcWhereRescisao)
            ' Sorting by year and then month puts competences in calendar order; a single row
            ' needs no sort.
            If glfHISTORICO_RESCISAO_COMP.Data.Count > 1 Then
                glfHISTORICO_RESCISAO_COMP.Data.OrderBy("NR_ANO_COMPETENCIA,NR_MES_COMPETENCIA")
            End If
            glfDados.LoadFromContainer(glfHISTORICO_RESCISAO_COMP.Data, "", False)
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes Funcionario.dtCalcRescisao from the contract's HistoricoRescisao row and the
    ''' payroll reference date glbDtRef. It must run after funAtualizaHistoricoRescisao, because it
    ''' reads the dtTermoRescisao that function writes. It returns True only when the UPDATE reports
    ''' success; exceptions show a message box and return False.
    ''' </summary>
    Private Function funAtualizaFuncionario() As Boolean
        Try
            funAtualizaFuncionario = False

            Dim lcRst As New clsContainer

            ' The row is taken only when it is dated on or after the employee's reintegration, or
            ' when there is no reintegration, so a termination undone by reintegration is ignored.
            glbSQL = "Select TOP 1 HR.* from HistoricoRescisao HR "
            glbSQL &= " INNER JOIN FUNCIONARIO F ON F.cdMatricula = HR.cdMatricula"
            glbSQL &= "                         AND F.sqContrato = HR.sqContrato"
            glbSQL &= " where HR.cdMatricula = " & glfDados.FieldByName("CD_MATRICULA").AsString
            glbSQL &= " and HR.SqContrato = " & glfDados.FieldByName("SQ_CONTRATO").AsString
            glbSQL &= " and (HR.dtRescisao >= F.dtReintegracao or F.dtReintegracao IS NULL) "
            CarregaSQL_GPEmpresa(glbSQL, lcRst)

            glbSQL = "UPDATE Funcionario SET "
            glbSQL &= "dtCalcRescisao = "
            ' Both dates are formatted as yyyy/mm, so string comparison follows calendar order. A
            ' termination in month 3 against a reference in month 5 of the same year gives
            ' "yyyy/03" < "yyyy/05" and takes the first branch. A termination in the reference
            ' month or later stores dtRescisao itself.
            If VBLibrary.VB6Methods.Format6(lcRst.FieldByName("dtRescisao").AsDate, "yyyy/mm", 0, 0) < VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                If VBLibrary.VB6Methods.Format6(lcRst.FieldByName("dtRescisao").AsDate, "yyyy/mm", 0, 0) <> VBLibrary.VB6Methods.Format6("01/" & lcRst.FieldByName("dtTermoRescisao").AsDate, "yyyy/mm", 0, 0) Then
                    glbSQL &= "#" & VBLibrary.VB6Methods.Format6(lcRst.FieldByName("dtTermoRescisao").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL &= "#" & VBLibrary.VB6Methods.Format6(lcRst.FieldByName("DtPagtoRescisao").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                End If
            Else
                glbSQL &= "#" & VBLibrary.VB6Methods.Format6(lcRst.FieldByName("dtRescisao").AsDate, "mm/dd/yyyy", 0, 0) & "#"
            End If
            glbSQL &= " WHERE "
            glbSQL &= "CdMatricula = " & glfDados.FieldByName("CD_MATRICULA").AsString
            glbSQL &= " AND SqContrato = " & glfDados.FieldByName("SQ_CONTRATO").AsString
            ' The step counts as success only when the call's result is true, since Not of true
            ' compares equal to zero.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enuUpdate, glbPlataforma)) = 0 Then
                funAtualizaFuncionario = True
            End If
            lcRst = Nothing
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Sets HistoricoRescisao.dtTermoRescisao for the contract in glfDados to the latest stored
    ''' complementary competence, as the first day of that month. When no competence remains, it
    ''' uses dtPagtoRescisao from a termination row of the same contract instead. Because it reads
    ''' HISTORICO_RESCISAO_COMP, it must run after that table has been saved to or deleted from.
    ''' </summary>
    Private Function funAtualizaHistoricoRescisao() As Boolean

        Try
            funAtualizaHistoricoRescisao = False

            glbSQL = "UPDATE Historicorescisao"
            glbSQL &= " SET    Dttermorescisao = CASE"
            glbSQL &= "                            WHEN (SELECT"
            ' Each competence is rebuilt as month/01/year text and cast to DATETIME so that MAX
            ' picks the latest month. For example, months 11 of one year and 2 of the next give
            ' month 2 of the later year. The cast relies on the server reading the text month
            ' first.
            glbSQL &= "                                    Max(Cast(Cast(Historico_rescisao_comp.Nr_mes_competencia AS VARCHAR(2)) + "
            glbSQL &= "                                    '/01/' "
            glbSQL &= "                                    + Cast(Historico_rescisao_comp.Nr_ano_competencia AS VARCHAR(4)) AS DATETIME)) AS Dtcompetencia"
            glbSQL &= "                                  FROM"
            glbSQL &= "                                    Historico_rescisao_comp"
            glbSQL &= "                                  WHERE  Cd_matricula = Historicorescisao.Cdmatricula "
            ' NULL means the contract has no complementary competence left, as after deleting the
            ' last one.
            glbSQL &= "                                     AND Sq_contrato = Historicorescisao.Sqcontrato) IS NULL"
            glbSQL &= "                              THEN (SELECT TOP 1 "
            glbSQL &= "                                      Historicorescisao_desligamento.dtPagtoRescisao "
            glbSQL &= "                                    FROM"
            glbSQL &= "                                      Historicorescisao AS Historicorescisao_desligamento"
            glbSQL &= "                                    WHERE  Historicorescisao_desligamento.Cdmatricula = Historicorescisao.Cdmatricula"
            glbSQL &= "                                       AND Historicorescisao_desligamento.Sqcontrato = Historicorescisao.Sqcontrato)"
            glbSQL &= "                            ELSE (SELECT"
            glbSQL &= "                                    Max(Cast(Cast(Historico_rescisao_comp.Nr_mes_competencia AS VARCHAR(2)) + "
            glbSQL &= "                                    '/01/' + "
            glbSQL &= "                                    Cast(Historico_rescisao_comp.Nr_ano_competencia AS VARCHAR(4)) AS DATETIME)) AS Dtcompetencia"
            glbSQL &= "                                  FROM"
            glbSQL &= "                                    Historico_rescisao_comp"
            glbSQL &= "                                  WHERE  Historico_rescisao_comp.Cd_matricula = Historicorescisao.Cdmatricula"
            glbSQL &= "                                     AND Historico_rescisao_comp.Sq_contrato = Historicorescisao.Sqcontrato)"
            glbSQL &= "                          END"
            glbSQL &= " WHERE  Historicorescisao.Cdmatricula = " & glfDados.FieldByName("CD_MATRICULA").AsString
            glbSQL &= "    AND Historicorescisao.Sqcontrato = " & glfDados.FieldByName("SQ_CONTRATO").AsString
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enuUpdate, glbPlataforma)) = 0 Then
                funAtualizaHistoricoRescisao = True
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Finally
        End Try
    End Function

    Public Function funInPermiteNovaRescisao(parCdMatricula As Integer, parSqContrato As Short, pardtCompetencia As Date, ByRef parMensagem As String) As Boolean
        'O método foi substituído para ser reutilizado no desktop
        funInPermiteNovaRescisao = zzzfunValidaNovaRescisao(parCdMatricula, parSqContrato, pardtCompetencia, parMensagem)
    End Function

    ''' <summary>
    ''' Returns True when no stored competence of the contract is later than the given month and
    ''' year, so only the latest one may be deleted. With months 4 and 5 of one year stored, month 4
    ''' gives False and month 5 gives True. Errors return False.
    ''' </summary>
    Public Function funValidaExclusaoCompetencia(parCdMatricula As Integer, parSqContrato As Short, parNrMesCompetencia As Integer, parNrAnoCompetencia As Integer) As Boolean
        funValidaExclusaoCompetencia = False
        Dim lcRst As New clsContainer
        Try

            ' The stored competences are built the same way as this first-of-month date, so the
            ' strict greater-than leaves out the competence being checked.
            Dim lcDTCompetencia As Date = VBLibrary.VB6Methods.CDate6("01/" & parNrMesCompetencia & "/" & parNrAnoCompetencia)

            CarregaSQL_GPEmpresa("SELECT TOP 1 " & _
                                 "   Dtcompetencia " & _
                                 " FROM" & _
                                 "   (SELECT" & _
                                 "      Cast(Cast(Nr_mes_competencia AS VARCHAR(2)) + '/01/' + Cast(Nr_ano_competencia AS VARCHAR(4)) AS DATETIME) AS Dtcompetencia" & _
                                 "    FROM" & _
                                 "      Historico_rescisao_comp" & _
                                 "    WHERE  Historico_rescisao_comp.Cd_matricula = " & parCdMatricula & _
                                 "       AND Historico_rescisao_comp.Sq_contrato = " & parSqContrato & _
                                 "   ) Rescisao_comp_competencia" & _
                                 " WHERE  Dtcompetencia > " & funSQLAjustaData(lcDTCompetencia), lcRst)

            funValidaExclusaoCompetencia = lcRst.EOF

            lcRst = Nothing
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    Public Function funValidaRescisaoNormal(parCdMatricula As Integer, parSqContrato As Short, ByRef parMensagem As String) As Boolean
        'O método foi substituído para ser reutilizado no desktop
        funValidaRescisaoNormal = zzzfunValidaRescisaoNormal(parCdMatricula, parSqContrato, parMensagem)
    End Function

    ''' <summary>
    ''' A month/year mismatch with glbDtRef sets parMensagem and returns False. An exception shows a
    ''' message box and returns False with the message left empty.
    ''' </summary>
    Private Function zzzfunValidaNovaRescisao(parCdMatricula As Integer, parSqContrato As Short, pardtCompetencia As Date, ByRef parMensagem As String) As Boolean
        'Avalia se é permitido uma nova Rescisão Complementar
        'Retorno: False em qualquer caso de não permissao, True caso permitido a nova rescisao
        zzzfunValidaNovaRescisao = False
        Try
            parMensagem = ""
            'Verifica se o mes/ano da Rescisao complementar é igual a Competencia Corrente
            If VBLibrary.VB6Methods.Format6(pardtCompetencia, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                parMensagem = "O Mês e Ano da Rescisão Complementar deve ser igual a Competência da Folha."
                Exit Function
            End If
            'Verifica se a competencia está fechada
            If VerificaCalculoFechado(-1, 9) = 0 Then
                zzzfunValidaNovaRescisao = True
            End If
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Requires two things in turn: a HistoricoRescisao row that passes the same reintegration
    ''' filter as funAtualizaFuncionario, then a FichaFinanceira row with tpCalculo = 1. The first
    ''' missing item sets parMensagem and returns False.
    ''' </summary>
    Private Function zzzfunValidaRescisaoNormal(parCdMatricula As Integer, parSqContrato As Short, ByRef parMensagem As String) As Boolean
        zzzfunValidaRescisaoNormal = False
        Try
            parMensagem = ""

            Dim lcSql As String = "Select TOP 1 HR.dtRescisao from HistoricoRescisao HR " & _
                                  " INNER JOIN FUNCIONARIO F ON F.cdMatricula = HR.cdMatricula" & _
                                  "                         AND F.sqContrato = HR.sqContrato" & _
                                  " where HR.cdMatricula = " & parCdMatricula & _
                                  " and HR.SqContrato = " & parSqContrato & _
                                  " and (HR.dtRescisao >= F.dtReintegracao or F.dtReintegracao IS NULL) "
            Dim lcRst As New clsContainer

            CarregaSQL_GPEmpresa(lcSql, lcRst)

            'Valida se existe FICHAFINANCEIRA para matricula e ContraTo
            If lcRst.EOF Then
                parMensagem = "Não há Rescisão para este funcionário!"
                Exit Function
            Else
                lcRst = Nothing

                lcSql = "SELECT TOP 1 vlMensal FROM FichaFinanceira " & _
                        " WHERE cdMatricula = " & parCdMatricula & _
                        " AND sqContrato = " & parSqContrato & _
                        " AND tpCalculo = 1"
                lcRst = New clsContainer
                CarregaSQL_GPEmpresa(lcSql, lcRst)
                If lcRst.EOF Then
                    parMensagem = "Não há Ficha Financeira da Rescisão para este funcionário."
                Else
                    zzzfunValidaRescisaoNormal = True
                End If

            End If
            lcRst = Nothing
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Finally
        End Try
    End Function
    'Resultado da Rescisao complementar na forma de container
    Public ReadOnly Property Data() As clsContainer
        Get
            ' Returns the container reference itself, so changes made through Data are what Grava
            ' saves.
            Data = glfDados
        End Get
    End Property

    ''' <summary>
    ''' Deletes the competence held in glfDados. The contract's calculations for that month are
    ''' removed first by the two DeletaCalculoMatricula calls, then the table row. Both dates are
    ''' then recomputed so they no longer count the removed competence. The first failing step sets
    ''' parMensagemErro and returns False, without reverting earlier steps. Exceptions return the
    ''' translated error text instead of showing a message box.
    ''' </summary>
    Public Function Exclui(ByRef parMensagemErro As String) As Boolean
        Try
            Exclui = False
            parMensagemErro = ""
            'Deleta Folha Corrente
            Dim lcDTRescisao As Date = VBLibrary.VB6Methods.CDate6("01/" & glfDados.FieldByName("NR_MES_COMPETENCIA").AsString & "/" & glfDados.FieldByName("NR_ANO_COMPETENCIA").AsString)
            DeletaCalculoMatricula(BuscaInformacaoFuncionario(glfDados.FieldByName("CD_MATRICULA").AsInteger, glfDados.FieldByName("SQ_CONTRATO").AsInteger, "cdPessoa"), glfDados.FieldByName("CD_MATRICULA").AsInteger, glfDados.FieldByName("SQ_CONTRATO").AsInteger, lcDTRescisao, 2, 1, False, False, False, 0, True, 0)
            DeletaCalculoMatricula(BuscaInformacaoFuncionario(glfDados.FieldByName("CD_MATRICULA").AsInteger, glfDados.FieldByName("SQ_CONTRATO").AsInteger, "cdPessoa"), glfDados.FieldByName("CD_MATRICULA").AsInteger, glfDados.FieldByName("SQ_CONTRATO").AsInteger, lcDTRescisao, 9, 1, False, False, False, 0, True, 0)

            Dim lcWhere As String
            lcWhere = "CD_MATRICULA = " & glfDados.FieldByName("CD_MATRICULA").AsString
            lcWhere &= " AND sq_Contrato=" & glfDados.FieldByName("SQ_CONTRATO").AsString
            lcWhere &= " AND NR_ANO_COMPETENCIA = " & glfDados.FieldByName("NR_ANO_COMPETENCIA").AsString
            lcWhere &= " AND NR_MES_COMPETENCIA = " & glfDados.FieldByName("NR_MES_COMPETENCIA").AsString

            ' Selecting by the full key before switching to the delete service limits the delete
            ' to exactly this competence.
            glfHISTORICO_RESCISAO_COMP.Data.DeleteAll()
            glfHISTORICO_RESCISAO_COMP.Servico = enumContainerDBServico.enuSelect
            glfHISTORICO_RESCISAO_COMP.Selecionar(lcWhere)
            glfHISTORICO_RESCISAO_COMP.Servico = enumContainerDBServico.enuDelete
            If Not glfHISTORICO_RESCISAO_COMP.Executar() = True Then
                parMensagemErro = "Grava: Erro ao excluir registro na HISTORICO_RESCISAO_COMP."
            Else
                ' The history date is recomputed only after the delete, and the employee date only
                ' after the history date, because each step reads the previous step's result.
                If Not funAtualizaHistoricoRescisao() Then
                    parMensagemErro = "Grava: Erro ao atualizar HISTORICORESCISAO.dtTermoRescisao."
                Else
                    If Not funAtualizaFuncionario() Then
                        parMensagemErro = "Grava: Erro ao atualizar FUNCIONARIO.dtCalcRescisao."
                    Else
                        Exclui = True
                    End If
                End If
            End If
        Catch Ex As Exception
            parMensagemErro = supRetornaErroTraduzido(Err, True)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Writes the competence in glfDados to HISTORICO_RESCISAO_COMP, recomputes dtTermoRescisao and
    ''' dtCalcRescisao, and then deletes that month's calculations with the same two calls as
    ''' Exclui. It stops at the first failing step and returns False with a message, leaving earlier
    ''' steps applied. Exceptions put the translated error text in parMensagemErro.
    ''' </summary>
    Public Function Grava(ByRef parMensagemErro As String) As Boolean
        Try
            Grava = False
            parMensagemErro = ""

            Dim lcDTRescisao As Date = VBLibrary.VB6Methods.CDate6("01/" & glfDados.FieldByName("NR_MES_COMPETENCIA").AsString & "/ " & glfDados.FieldByName("NR_ANO_COMPETENCIA").AsString)

            ' The working row is copied into the table container, whose CamposChave holds the four
            ' key columns used by the update-or-insert service.
            glfHISTORICO_RESCISAO_COMP.Data.LoadFromContainer(glfDados, "", False)
            ' PKID is memory-only in glfDados; this line carries that flag to the table
            ' container's PKID field.
            glfHISTORICO_RESCISAO_COMP.Data.FieldByName("PKID").MemoryField = glfDados.FieldByName("PKID").MemoryField
            glfHISTORICO_RESCISAO_COMP.Servico = enumContainerDBServico.enuUpdateInsert
            If Not glfHISTORICO_RESCISAO_COMP.Executar() = True Then
                parMensagemErro = "Grava: Erro ao inserir registro na HISTORICO_RESCISAO_COMP."
            Else
                If Not funAtualizaHistoricoRescisao() Then
                    parMensagemErro = "Grava: Erro ao atualizar HISTORICORESCISAO.dtTermoRescisao."
                Else
                    If Not funAtualizaFuncionario() Then
                        parMensagemErro = "Grava: Erro ao atualizar FUNCIONARIO.dtCalcRescisao."
                    Else
                        'Deleta Folha Corrente
                        DeletaCalculoMatricula(BuscaInformacaoFuncionario(glfDados.FieldByName("CD_MATRICULA").AsInteger, glfDados.FieldByName("SQ_CONTRATO").AsInteger, "cdPessoa"), glfDados.FieldByName("CD_MATRICULA").AsInteger, glfDados.FieldByName("SQ_CONTRATO").AsInteger, lcDTRescisao, 2, 1, False, False, False, 0, True, 0)
                        DeletaCalculoMatricula(BuscaInformacaoFuncionario(glfDados.FieldByName("CD_MATRICULA").AsInteger, glfDados.FieldByName("SQ_CONTRATO").AsInteger, "cdPessoa"), glfDados.FieldByName("CD_MATRICULA").AsInteger, glfDados.FieldByName("SQ_CONTRATO").AsInteger, lcDTRescisao, 9, 1, False, False, False, 0, True, 0)

                        Grava = True

                    End If
                End If
            End If
        Catch Ex As Exception
            parMensagemErro = supRetornaErroTraduzido(Err, True)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Defines the working fields and inserts one empty row, so the container holds a row before
    ''' any load. It then binds the table container to HISTORICO_RESCISAO_COMP in the company
    ''' database, keyed by matricula, contract and competence. Called once, through the constructor.
    ''' </summary>
    Private Sub zzzsubInicializa()
        Try
            'Inicializa Container da Rescisao Complementar (Reporte)
            glfDados = New clsContainer
            glfDados.AddField("PKID", enuContainerDataType.enuLong)
            glfDados.FieldByName("PKID").MemoryField = True
            glfDados.AddField("CD_MATRICULA", enuContainerDataType.enuLong)
            glfDados.AddField("SQ_CONTRATO", enuContainerDataType.enuLong)
            glfDados.AddField("NR_ANO_COMPETENCIA", enuContainerDataType.enuLong)
            glfDados.AddField("NR_MES_COMPETENCIA", enuContainerDataType.enuLong)
            glfDados.AddField("DT_PAGAMENTO", enuContainerDataType.enuDate)
            glfDados.AddField("FL_PAGTO_MOVIMENTACAO_V3", enuContainerDataType.enuLong)

            glfDados.Insert()

            glfHISTORICO_RESCISAO_COMP = New clsContainerDB
            glfHISTORICO_RESCISAO_COMP.InicializarDB("HISTORICO_RESCISAO_COMP", glbDatabaseEmpresaODBC, glbPlataforma)
            glfHISTORICO_RESCISAO_COMP.CamposChave = "CD_MATRICULA,SQ_CONTRATO,NR_ANO_COMPETENCIA,NR_MES_COMPETENCIA"

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Finally
        End Try
    End Sub

    Private Sub Class_Initialize_VB6()
        zzzsubInicializa()
    End Sub
    Public Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
