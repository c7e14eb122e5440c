Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6File
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports System.Configuration.ConfigurationManager
Imports GP.FuncoesFeriasProvisao
Imports System.Linq
Imports GP
Imports SULibrary.SUExcecoes
Imports GP.modRotinas
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modAMBIENTE
Imports GP.modCOMUM
Imports GP.modBASE
Imports GP.modBENEFICIO
Imports GP.MODESCALA
Imports GP.MODCALCULORESP
Imports GP.modFUNCIONARIO
Imports GP.modFICHAFINANCEIRA
Imports GP.modFUNCOESCOMUNS
Imports GP.Dominio
Imports GP.DAO
Imports GP.Calculo
Imports System.Enum
Imports System.Data.SqlClient
Imports GP.Utils
Imports VBLibrary.VB6Methods
Imports GP.Comum
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.Model.S1200
Imports GARMETIX.eSocial.eSocialFila.GP
Imports GP.TabelaBaseTotais
Imports GP.GPTrace
Imports GARMETIX.GP.Utils
Partial Public Module modCALCULO

    Public Sub AtualizaHabilitacaoCalculo(ByVal PSituacao As String, ByVal POpcaoFiltragem As String)
        '               -> OBJETIVO: Os campos inSituacao e inOpcaoFiltragem sao atualizados com'C' e ' ' ANTES dos processamentos de calculo
        '                            (Saude, Solidaria e Rescisoes) e com 'F' e 'T' quando terminar o processamento

        Dim LocinOpcaoFiltragem As String
        Dim LocReg As DAORecordset

        ' Only calculation types 8 and above keep an enablement record. Lower types return before
        ' the progress window opens.
        If GlcTipoCalculo < 8 Then Exit Sub

        LocinOpcaoFiltragem = POpcaoFiltragem

        InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
        InstanciaProgressoAtualiza("", "Aguarde...", "Atualizando tabelas de habilitação do cálculo mensal.", " ", 0)

        'Se um funcionário nao tem ficha nem em folha simulada nem em folha mensal
        'as verbas W001,IRRF e etc... serão zeradas na folha simulada
        'se um funcionário nao tem mais ficha,verbas e eventos a serem calculados entao deve seta '  ' aos
        'parametros  inOpcaoFiltragen e inSituacao na tabela de habilitacao de calculos..
        If Not glcHouveFuncionarioSemCalculo Then
            'Analizando necessidade de calculo de todos os retirantes (Verbas W000)
            '--------------------------------------------------------------------------
            '-Todos os retirantes cujo retorno ao trabalho tenha sido liberado
            '-Todos os novos admitidos (mesmo que demitidos antes do processamento de calculo)
            glbSQL = "Select * from HabilitacaoCalculo WITH(NOLOCK)"
            glbSQL = glbSQL & " Where HabilitacaoCalculo.inSituacao <> 'E'"
            glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
            ' When a type 9 calculation's clock period ends before the reference period starts,
            ' the record to use is the retroactive one (type 10, glcSqRetroativa). The update
            ' below repeats this test, and the two must stay the same. The yyyy/mm/dd strings
            ' compare in date order.
            If GlcTipoCalculo = 9 And (Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0)) Then
                glbSQL = glbSQL & " and tpCalculo = 10"
                glbSQL = glbSQL & " and sqHabilitacao = " & glcSqRetroativa
            Else
                glbSQL = glbSQL & " and tpCalculo = " & GlcTipoCalculo
                glbSQL = glbSQL & " and sqHabilitacao = " & glcSqHabilitacao
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
            End If
            If Not glbSnapShot.EOF Then
                ' Status 'I' forces filter 'C'. Otherwise a stored 'T' is kept, and anything else
                ' keeps the caller's value.
                If glbSnapShot!INSITUACAO.Value = "I" Then
                    LocinOpcaoFiltragem = "C"
                Else
                    If glbSnapShot!inOpcaoFiltragem.Value = "T" Then
                        LocinOpcaoFiltragem = glbSnapShot!inOpcaoFiltragem.Value
                    End If
                End If
            End If
            glbSnapShot.Close()
        Else
            ' Only a 'T' passes this branch, and the check on glcHouveFuncionarioSemCalculo
            ' further down clears that too.
            If LocinOpcaoFiltragem <> "T" Then LocinOpcaoFiltragem = " "
        End If

        'se a folha nao gerou erro ou nao teve interrupcao - validar se existe ficha para todos as
        'matriculas/contrato ws existentes na tabela instalacaorescisao - inicio

        'Ajustado esta condicao pois quando do cancelamento estava gerando a opcao de filtragem como T o que causava problema
        If POpcaoFiltragem = "T" And GlcTipoCalculo = 9 And Not locCancelaCalculo _
            And glcAbortaCalculo = False And glcHouveFuncionarioSemCalculo = False And PSituacao = "C" Then

            glbSQL = "Select * From InstalacaoRescisao WITH(NOLOCK) "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then Exit Sub

            Dim LocNTrataRescFolha As Short
            LocNTrataRescFolha = 0
            If Not glbSnapShot.EOF Then
                ' This setting changes which cases count as missing (see the EOF branch and the
                ' previous-month tests below). With no InstalacaoRescisao row it stays 0.
                LocNTrataRescFolha = glbSnapShot!inNaoTransitaRescFolha.Value
            End If
            glbSnapShot.Close()

            ' LocNomeTabelaValida must already name a table with cdMatricula and sqContrato
            ' columns. The query keeps only employees in it who have no type 9, sequence 1, verba
            ' 2100 record for glbDtRef.
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtAdmissao, Funcionario.dtRescisao,Funcionario.dtCalcRescisao,Funcionario.dtTransfDestino From Funcionario WITH(NOLOCK)," & LocNomeTabelaValida
            glbSQL = glbSQL & " Where Funcionario.cdMatricula =" & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and Funcionario.sqContrato =" & LocNomeTabelaValida & ".sqContrato"
            'Visto que a FichaFinanceira pode sempre nas folhas 1a e mensal para funcionario admitido/retornado no mes pagamento, os aumentos automaticos somente terao caracteristica anterior inclusive se ja houver registros nas folhas mensais
            glbSQL = glbSQL & " and not exists"
            glbSQL = glbSQL & " (Select cdMatricula From FichaFinanceira WITH(NOLOCK)"
            glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato)"
            glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpcalculo = 9"
            glbSQL = glbSQL & " and sqHabilitacao = 1"
            glbSQL = glbSQL & " and cdVerba = 2100)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, LocReg) Then Exit Sub

            While Not LocReg.EOF
                Dim LocRescFolha As Short
                LocRescFolha = 0
                'VERIFICANDO SE O PROCESSO DE RETORNO AO TRABALHO COINCIDE COM O
                'MES DO CALCULO DE RESCISAO... EM CASO POSITIVO DEVERA EXISTIR FICHA
                'ORIGINAL...
                If Format6(LocReg!dtAdmissao.Value, "yyyy/mm", 0, 0) <= Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    If IsDate6(LocReg!dtRescisao.Value) Then
                        ' A termination in the same month as the transfer destination needs no
                        ' monthly record, so that employee is skipped.
                        If Format6(LocReg!dtRescisao.Value, "yyyy/mm", 0, 0) = Format6(LocReg!dtTransfDestino.Value, "yyyy/mm", 0, 0) Then
                            GoTo ProximoFncRecalcRescisao
                        Else
                            'Caso seja uma rescisão pelo recalculo ele deve possuir uma ficha através da rescisão
                            'junto com a ficha de retorno anteior a demissao...
                            If Format6(LocReg!dtcalcrescisao.Value, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                glbSQL = "Select cdMatricula, tpcalculo  From FichaFinanceira WITH(NOLOCK) "
                                glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula =" & LocReg!cdMatricula.Value & " And FichaFinanceira.sqContrato =" & LocReg!Sqcontrato.Value & ")"
                                glbSQL = glbSQL & " And dtCompetencia = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " And (tpcalculo = 1 Or tpcalculo = 2 )"
                                glbSQL = glbSQL & " And sqHabilitacao = 1"
                                glbSQL = glbSQL & " And cdVerba = 2100"
                                ' Descending order puts a type 2 record first. Type 1 is read only
                                ' when no type 2 exists.
                                glbSQL = glbSQL & " ORDER BY TPCALCULO DESC "
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then Exit Sub

                                'Não pode calcular a rescisão anterior no mês do retorno ao trabalho (dtrescisao=ultimo dia do mes anterior)
                                If glbSnapShot.EOF Then
                                    If LocNTrataRescFolha Then
                                        ' This writes to file number 1, which must already be
                                        ' open.
                                        FilePrintLine6(1, LocReg!cdMatricula.Value & "/" & LocReg!Sqcontrato.Value & " SEM Cálculo de Rescisão")
                                        LocRescFolha = True
                                    End If
                                Else
                                    If glbSnapShot!tpCalculo.Value <> 2 Then
                                        If Not LocNTrataRescFolha Then LocRescFolha = True
                                    End If
                                End If
                            Else
                                If Not IsNull(LocReg!dtcalcrescisao.Value) Then
                                    ' One day before glbDtRef falls in the previous month when
                                    ' glbDtRef is the first of a month, so this tests for a
                                    ' termination calculated in the prior month.
                                    If Format6(LocReg!dtcalcrescisao.Value, "yyyy/mm", 0, 0) = Format6(VB6VariantMethods.DateAdd6("d", -1, glbDtRef), "yyyy/mm", 0, 0) AndAlso Not LocNTrataRescFolha Then LocRescFolha = True

                                Else
                                    If Not IsNull(LocReg!dtRescisao.Value) Then
                                        If Format6(LocReg!dtRescisao.Value, "yyyy/mm", 0, 0) = Format6(VB6VariantMethods.DateAdd6("d", -1, glbDtRef), "yyyy/mm", 0, 0) AndAlso Not LocNTrataRescFolha Then LocRescFolha = True
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' With no termination date, the employee is always reported as missing the
                        ' record.
                        LocRescFolha = True
                    End If
                End If
                If LocRescFolha Then
                    FilePrintLine6(1, LocReg!cdMatricula.Value & "/" & LocReg!Sqcontrato.Value & " SEM Ficha Financeira da Folha Mensal")
                    ' One missing employee clears the filter, but the loop goes on so every
                    ' missing employee is logged.
                    LocinOpcaoFiltragem = " "
                End If
ProximoFncRecalcRescisao:
                LocReg.MoveNext()
            End While
            LocReg.Close()
        End If

        'se um funcionario nao tem fichas para serem calculadas a falta de fichas , verbas ou eventos
        'o campos inscalcula e inOpcaoFiltragen devem ser setados com ' ' na tabela HabilitacaoCalculo
        'evetos e verbas sera inseridos com W000 para serem processados mas as rotinas de pagamento e calculo nao
        'devem acha-la.

        'Se ocorreu algum erro ou interrupcao - zerar o fltro

        If (glcAbortaCalculo) And LocinOpcaoFiltragem = "T" Then LocinOpcaoFiltragem = " "
        If (glcHouveFuncionarioSemCalculo) And LocinOpcaoFiltragem = "T" Then LocinOpcaoFiltragem = " "
        If (Not GlcinCalculoTotal And LocinOpcaoFiltragem = "T") Then LocinOpcaoFiltragem = " "

        glbSQL = "Update HabilitacaoCalculo WITH(ROWLOCK) "
        ' Doubling the quotes keeps a quote in the value from ending the SQL literal.
        glbSQL = glbSQL & " Set HabilitacaoCalculo.inSituacao = '" & Replace(PSituacao, "'", "''") & "'"
        ' dtCalculo is stamped with the current time to the minute.
        glbSQL = glbSQL & " ,HabilitacaoCalculo.dtCalculo = #" & Format6(Now, "mm/dd/yyyy hh:mm", 0, 0) & "#"
        glbSQL = glbSQL & ", inOpcaoFiltragem ='" & Replace(LocinOpcaoFiltragem, "'", "''") & "'"
        ' Rows in status 'E' are never updated.
        glbSQL = glbSQL & " Where HabilitacaoCalculo.inSituacao <> 'E'"
        glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        If GlcTipoCalculo = 9 And (Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0)) Then
            glbSQL = glbSQL & " and tpCalculo = 10"
            glbSQL = glbSQL & " and sqHabilitacao = " & glcSqRetroativa
        Else
            glbSQL = glbSQL & " and tpCalculo = " & GlcTipoCalculo
            glbSQL = glbSQL & " and sqHabilitacao = " & glcSqHabilitacao
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' This closes the progress window opened at the start of the routine.
        InstanciaProgressoDestroi()
    End Sub
End Module
