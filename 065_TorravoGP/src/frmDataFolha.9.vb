' Performs the steps of the monthly payroll rollover. Each step is a Boolean function that shows
' its stage in the progress display, calls DoEvents6 so the form repaints, does one unit of work
' and returns True only when that work reports success. The steps share the form-level globals
' glbSQL, glbDtRef and the company database settings, and each overwrites glbSQL before using it.
' Most steps run one SQL statement or a short chain of them. The header step also walks terminated
' contracts through clsHistorico services and may flag a salary suspension, and the vacation step
' loops over vacation types.
Option Strict Off
Option Explicit On

Imports GP.Calculo.Conhecimento
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.ESocial.Validador.Model
Imports GARMETIX.ESocial.Validador

Imports GARMETIX.GP.Utils

Imports GP.ESocial.Formatador
Imports GP.Calculo.Metodos

Imports GP.Calculo
Imports GP.Dominio
Imports GP.Dominio.DataModels
Imports GP.Dominio.Metodos
Imports GP.DAO

Imports GP.Toast.Notifications

Imports GP.Extensions

Imports SULibrary
Imports VBLibrary

Partial Public Class frmDataFolha
    Inherits GP.frmBase

    ''' <summary>
    ''' Saves the calculation tables; if saving fails, the result stays False.
    ''' </summary>
    Private Function ViradaMensal_Processo_17() As Boolean
        Dim locProcesso As Boolean = False

        Call InstanciaProgressoAtualiza("", "Atualizando", "Salvando Tabelas", "do Cálculo", 0)
        Call VB6Methods.DoEvents6()

        ' With Option Strict Off, Not of a True (-1) result is False, which equals 0, so this step
        ' succeeds when SalvaTabelasCalculo returns True.
        If (Not SalvaTabelasCalculo()) = 0 Then
            locProcesso = True
        End If

        ViradaMensal_Processo_17 = locProcesso
    End Function


    ''' <summary>
    ''' Success follows the result of AtualizaProgressaoFuncional directly.
    ''' </summary>
    Function ViradaMensal_Processo_2() As Boolean
        Dim locProcesso As Boolean = False

        Call InstanciaProgressoAtualiza("", "Atualizando", "Progressão Funcional", " ", 0)
        Call VB6Methods.DoEvents6()

        If AtualizaProgressaoFuncional Then
            locProcesso = True
        End If

        ViradaMensal_Processo_2 = locProcesso
    End Function

    ''' <summary>
    ''' Runs only clsHistorico service "26" and returns its outcome.
    ''' </summary>
    Function ViradaMensal_Processo_9990() As Boolean
        Dim objClass As New clsHistorico
        Dim locProcesso As Boolean = False

        Call InstanciaProgressoAtualiza("", "Atualizando", "Header da Ficha Financeira", " ", 0)
        Call VB6Methods.DoEvents6()

        If objClass.Servico(parString:="26") Then
            locProcesso = True
        End If

        ViradaMensal_Processo_9990 = locProcesso
    End Function

    ''' <summary>
    ''' Generates financial-record headers and fills in missing ones for terminated contracts. Then,
    ''' if the reference month falls inside the configured window, it updates the salary suspension
    ''' for calculation enablement. Returns False if service "25" or the query fails.
    ''' </summary>
    Function ViradaMensal_Processo_1() As Boolean
        Dim objClass As New clsHistorico
        Dim recFicha As DAORecordset
        Dim locProcesso As Boolean = False

        Call InstanciaProgressoAtualiza("", "Atualizando", "Header da Ficha Financeira", " ", 0)
        Call VB6Methods.DoEvents6()

        If objClass.Servico(parString:="25") Then ' serviço de geração do header do histórico
            ' supCreateRecordset returns False when the recordset opens. The query picks verba
            ' 1297 rows of contracts that have a termination date and no header yet for that
            ' matricula, contract and competence, so rerunning the step skips rows already
            ' handled.
            If supCreateRecordset("SELECT FICHA.cdmatricula, FICHA.sqcontrato, FICHA.dtCompetencia, FICHA.tpcalculo" &
                  " FROM FUNCIONARIO FUN" &
                  " INNER JOIN FICHAFINANCEIRA FICHA ON (FICHA.cdMatricula = FUN.cdMatricula" &
                      " AND FICHA.sqContrato = FUN.SqContrato AND FICHA.cdVerba = 1297)" &
                  " WHERE FUN.dtRescisao Is Not Null" &
                  " AND NOT EXISTS" &
                      " (SELECT cdmatricula FROM fichafinanceiraheader FFH" &
                      " WHERE FFH.cdMatricula = FICHA.cdMatricula" &
                      " AND FFH.sqcontrato = FICHA.sqcontrato" &
                      " AND FFH.dtCompetencia = FICHA.dtcompetencia)", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, recFicha) = False Then

                With objClass
                    Do While Not recFicha.EOF
                        ' The same clsHistorico instance is reused for every row, so these three
                        ' properties must be set before each Servico call.
                        .matricula = recFicha("cdMatricula").Value
                        .Seq_Contrato = recFicha("Sqcontrato").Value
                        .DataInicioHistorico = recFicha("DtCompetencia").Value

                        Call .Servico(parString:="30" & "|" & "12" & "")

                        recFicha.MoveNext()
                    Loop

                    recFicha.Close()

                End With

                'ATUALIZA SUSPENSAO SALARIAL SOMENTE SE ESTIVER DENTRO DO PERIODO
                Dim dtFechamento As DateTime = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
                ' A glbDtRef on the 1st of a month, plus one month minus one day, lands on the
                ' last day of that month. Rebuilding the date from year, month and day drops any
                ' time part, so the range test compares whole days.
                Dim dtCalculoGarantia As DateTime = New DateTime(Year(dtFechamento), Month(dtFechamento), day(dtFechamento))
                ' This is the first day of the same month, passed as the start of the enablement
                ' period to update.
                Dim dtInicioHabilitacaoCalculo As New DateTime(Year(dtFechamento), Month(dtFechamento), 1)
                ' The calculation type comes from campo2 of the last entry in
                ' locArrayHabilitacaoCalculo.
                Dim tpCalculoHabilitacaoCalculo As Integer = locArrayHabilitacaoCalculo(UBound(locArrayHabilitacaoCalculo)).campo2

                Dim facDAO = New ParametrizacaoLeiComp17320DAO(glbDatabaseEmpresaODBC)
                Dim parametrizacaoLeiComp17320 As ParametrizacaoLeiComp17320Model = facDAO.Obter()

                ' Without a parametrization record, no suspension update happens. Both range
                ' bounds are inclusive.
                If parametrizacaoLeiComp17320 IsNot Nothing Then
                    If dtCalculoGarantia >= parametrizacaoLeiComp17320.Dt_Inicio_Suspensao AndAlso
                              dtCalculoGarantia <= parametrizacaoLeiComp17320.Dt_Fim_Suspensao Then
                        facDAO.AtualizarSuspensaoSalarialHabilitacaoCalculo(dtInicioHabilitacaoCalculo, tpCalculoHabilitacaoCalculo)
                    End If
                End If
            Else
                ' Leaves with the function's default False and skips the suspension update.
                Exit Function
            End If

            ' This is reached whether or not any row matched or the suspension update ran.
            locProcesso = True

        End If

        ViradaMensal_Processo_1 = locProcesso

    End Function

    ''' <summary>
    ''' Resets simulated values on every fixed movement row, since there is no WHERE, and copies the
    ''' current movement value into vlAnterior.
    ''' </summary>
    Private Function ViradaMensal_Processo_4() As Boolean
        Dim locProcesso As Boolean = False

        Call InstanciaProgressoAtualiza("", "Zerando", "Valor Simulado", "Movimento Fixo", 0)
        Call VB6Methods.DoEvents6()

        glbSQL = "UPDATE MovimentoFixo SET vlSimulado = 0, dtInicioSimulado = null,"
        glbSQL &= "vlAnterior = VlMovimento"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Dynaset, glbPlataforma)) = False Then
            locProcesso = True
        End If

        ViradaMensal_Processo_4 = locProcesso

    End Function

    ''' <summary>
    ''' Clears the simulated value and start date on every salary band row.
    ''' </summary>
    Private Function ViradaMensal_Processo_5() As Boolean
        Dim locProcesso As Boolean = False

        Call InstanciaProgressoAtualiza("", "Zerando", "Valor Simulado", "Faixa Salarial", 0)
        Call VB6Methods.DoEvents6()

        glbSQL = "UPDATE SalarioFaixa SET vlSimulado = 0, dtInicioSimulado = null"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Dynaset, glbPlataforma)) = False Then
            locProcesso = True
        End If

        ViradaMensal_Processo_5 = locProcesso

    End Function

    Private Function ViradaMensal_Processo_6() As Boolean
        Dim locProcesso As Boolean = False

        Call InstanciaProgressoAtualiza("", "Excluindo", "Histórico", "Salarial Simulado", 0)
        Call VB6Methods.DoEvents6()

        ' Concatenating True gives the text "True", so the statement deletes the rows flagged as
        ' simulated.
        glbSQL = "DELETE * FROM HistoricoSalarial WHERE inSimulado =" & True

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Dynaset, glbPlataforma)) = False Then
            locProcesso = True
        End If

        ViradaMensal_Processo_6 = locProcesso

    End Function

    Private Function ViradaMensal_Processo_7() As Boolean
        Dim locProcesso As Boolean = False

        ' The double negation lets the deletion run only when SalvaHistorico_SEQUENCIAIMPORTACAO
        ' returns True, so import sequences are archived before removal. If archiving fails,
        ' nothing is deleted and the step returns False.
        If Not CBool(Not SalvaHistorico_SEQUENCIAIMPORTACAO()) Then
            Call InstanciaProgressoAtualiza("", "Excluindo", "Sequência", "Importação", 0)
            Call VB6Methods.DoEvents6()

            glbSQL = "DELETE * FROM SequenciaImportacao"
            ' The #mm/dd/yyyy# literal fixes month-first order regardless of locale. The <= test
            ' removes every import dated up to and including glbDtRef.
            glbSQL &= " WHERE SequenciaImportacao.dtImportacao <=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Dynaset, glbPlataforma)) = False Then
                locProcesso = True
            End If
        End If

        ViradaMensal_Processo_7 = locProcesso

    End Function

    ''' <summary>
    ''' Empties six apportionment tables in pairs, employees first and then apportionment, for GPS,
    ''' FGTS and the pension fund.
    ''' </summary>
    Private Function ViradaMensal_Processo_15() As Boolean
        Dim locProcesso As Boolean = False

        Call InstanciaProgressoAtualiza("", "Excluindo", "Rateio", "da GPS,FGTS e Fundo de Previdência", 0)
        Call VB6Methods.DoEvents6()

        ' Each delete runs only when the previous one met the success test, so the chain stops at
        ' the first failure. Deletes already done are not restored here.
        glbSQL = "DELETE * FROM GPSFuncionarios"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Dynaset, glbPlataforma)) = False Then
            glbSQL = "DELETE * FROM GPSRateio"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Dynaset, glbPlataforma)) = False Then
                Call VB6Methods.DoEvents6()
                glbSQL = "DELETE * FROM FGTSFuncionarios"

                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Dynaset, glbPlataforma)) = False Then
                    glbSQL = "DELETE * FROM FGTSRateio"

                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Dynaset, glbPlataforma)) = False Then
                        Call VB6Methods.DoEvents6()
                        glbSQL = "DELETE * FROM FundoPrevFuncionarios"

                        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Dynaset, glbPlataforma)) = False Then
                            glbSQL = "DELETE * FROM FundoPrevRateio"

                            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Dynaset, glbPlataforma)) = False Then
                                locProcesso = True
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ViradaMensal_Processo_15 = locProcesso

    End Function

    ''' <summary>
    ''' Applies vacation prescription to each vacation type whose nrMesesPrescricao is above zero,
    ''' in cdTipoFerias order.
    ''' </summary>
    Private Function ViradaMensal_Processo_16() As Boolean
        Dim locRecordset As DAORecordset
        ' This is one month after glbDtRef, held as a String through implicit conversion and
        ' passed unchanged to every PrecreveFerias call.
        Dim locDtRef As String = VB6VariantMethods.DateAdd6("m", 1, glbDtRef)
        Dim locProcesso As Boolean = False

        glbSQL = "SELECT * FROM InstalacaoFerias"
        glbSQL &= " WHERE nrMesesPrescricao > 0"
        glbSQL &= " ORDER BY cdTipoFerias"

        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CS_Snapshot, glbPlataforma, locRecordset) = False Then
            Do While Not locRecordset.EOF
                ' The progress display shows the current vacation type's description on each pass.
                Call InstanciaProgressoAtualiza("", "Atualizando", "Prescrição de Férias", locRecordset("dsTipoFerias").Value, 0)

                If Not PrecreveFerias(locRecordset("cdTipoFerias").Value, locRecordset("nrMesesPrescricao").Value, _
                            locDtRef, True) Then

                    ' The first failing type ends the step with False. The recordset is closed
                    ' first, and later types are not processed.
                    ViradaMensal_Processo_16 = False
                    locRecordset.Close()
                    Exit Function
                End If

                locRecordset.MoveNext()
            Loop

            locRecordset.Close()
            ' The result is also True when no type has a prescription period, because the loop
            ' then does nothing.
            locProcesso = True

        End If

        ViradaMensal_Processo_16 = locProcesso

    End Function

End Class
