' Undoes the salary-band progression of every contract whose primary salary-history entry falls on
' the date in glfDtInicioHistorico, and writes a text report of the affected employees to the
' company directory. For each distinct matricula/contract pair, the code deletes the history. It
' then copies the previous month's band fields back into the financial header through a
' dictionary, works out a band start date and resyncs the header with the contract record. Finally
' it deletes that contract's payroll calculation. The helpers read the current contract from
' glfcdMatricula and glfSqcontrato, so those fields are set before each helper call. Any failing
' step ends the run with False.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports SULibrary

Imports GARMETIX.eSocial.Model

Imports GrupoTorravo.SUSQL
Imports GrupoTorravo.VBTREEVIEW
Imports GrupoTorravo.SUControls

Partial Public Class clsHistorico

    ''' <summary>
    ''' Dates held as strings and shared by the class's methods; in this routine only
    ''' glfDtInicioHistorico is read, both as the history date searched for and as the base for the
    ''' previous-month competence.
    ''' </summary>
    Private glfDataNBCASP As String = ""
    Private glfDataBloqueio As String = ""
    Private glfDataFolha As String = ""
    Private glfDtInicioHistorico As String = ""
    Private glfDtFimHistorico As String = ""
    Private glfDtInicioMovtoContrato As String = ""
    Private glfDtFimMovtoContrato As String = ""

    Public Delegate Sub NotificaEventHandler(mensagem As String)

    ''' <summary>
    ''' Class_Initialize_VB6 runs right after the base constructor, so the class's initial state is
    ''' set before any method is called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''#############################################################
    Private Function ZzzDesfazHistoricoSalarialLei17320(pardtInicioLeiCompl17320 As String) As Boolean
        ' Data     : 30/06/2020
        ' Objetivo : Desfazer o historico salarial de funcionários contratados antes da publicação da Lei Complebentar 173/2020.
        '            Pois a mesma inativa o controde de evoluções de faixas salariais.
        Dim lgAdo As DAORecordset = Nothing
        Dim lgAdoHist As DAORecordset = Nothing
        Dim lghrs As clsContainer = New clsContainer
        Dim lgsql$
        Dim lgcdMotivoEvolucao As Integer : lgcdMotivoEvolucao = 0
        Dim lgFilename As String : lgFilename = "ListagemFuncionarioDesfazHistoricoSalarial.txt"
        Dim lgnuArq As Short : lgnuArq = 1
        Dim lgdtInicioHistorico As String

        ' The report always uses file number 1; that number is closed first when the report file
        ' already exists, and the file is then opened for output and written from its heading.
        If My.Computer.FileSystem.FileExists(RetornaDiretorioEmpresa() & "\" & lgFilename) Then
            Call FileClose6(lgnuArq)
        End If
        Call FileOpen6(lgnuArq, RetornaDiretorioEmpresa() & "\" & lgFilename, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        Call FilePrintLine6(lgnuArq, "RELAÇÃO DE FUNCIONÁRIOS QUE TIVERAM O HISTÓRICO SALARIAL DE PROGRESSÃO DE FAIXA DESFEITO - LEI 173/2020")
        Call FilePrintLine6(lgnuArq, "-------------------------------------------------------------------------------------------------------")
        Call FilePrintLine6(lgnuArq, " ")
        '' buscar código do motivo evoluçao
        glbSQL = "Select coalesce(cdMotivoEvolucaoFaixa,0) as cdMotivoEvolucaoFaixa from InstalacaoGeral"
        ' coalesce turns a missing motive code into 0, and a 0 code later selects the LogCadastro
        ' route for the band start date instead of the history route.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUI_rsOpenDynamic, glbPlataforma, lgAdo) Then
            ZzzDesfazHistoricoSalarialLei17320 = False
            GoTo Final
        Else
            lgcdMotivoEvolucao = CInt(lgAdo("cdMotivoEvolucaoFaixa").Value)
            lgAdo.Close()
        End If

        ' Carrega os historicos salariais ocorrios durante a competência de piblicação da Lei Complementar n°173/2020 (mai.2020)

        lgsql = "SELECT DISTINCT CDMATRICULA,SQCONTRATO FROM HistoricoSalarial"
        ' Only primary history rows qualify: dated exactly on glfDtInicioHistorico (sent as
        ' month/day/year between # delimiters), with dtHistorico equal to dtValidade, not
        ' simulated and not a function movement; DISTINCT leaves one row per matricula/contract
        ' pair.
        lgsql = lgsql & " where dtHistorico = #" & VB6.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
        lgsql = lgsql & " And dthistorico = dtValidade "
        lgsql = lgsql & " and inSimulado = 0"
        lgsql = lgsql & " and inMovtoFuncao = 0 "

        lghrs.LoadFromSQL(lgsql, glbDatabaseEmpresaODBC, 0, False)

        Do Until lghrs.EOF
            ' restaura os dados de histórico e lançamentos financeiros
            glfcdMatricula = lghrs.Fields("cdMatricula").AsDouble
            glfSqcontrato = lghrs.Fields("sqContrato").AsDouble

            ' The contract's salary history is removed first; if that fails, the whole run stops
            ' and returns False.
            If zzzExcluiHistoricoSalarial("NULO", -1, False, 0, 0, "", 0) Then

                '' atualiza  tabela fichafinanceiraheader
                Dim lghrshd As clsContainer = New clsContainer
                Dim lgsqlhd$
                lgsqlhd = "SELECT FFH.cdEstruturaSalarial, FFH.cdGrupoFaixaSalarial, FFH.nrSequenciaFaixa, FFH.vlSalarioFaixa , FFH.vlCotacaoIndicadorFaixa, FFH.dtInicioFaixa, "
                lgsqlhd = lgsqlhd & " FFH.dtFinalFaixa, FFH.tpPagamento, FFH.cdAgenteNocivo, P.NMPESSOA "
                lgsqlhd = lgsqlhd & " FROM FICHAFINANCEIRAHEADER FFH "
                lgsqlhd = lgsqlhd & " INNER JOIN FUNCIONARIO F ON (F.CDMATRICULA = FFH.CDMATRICULA AND F.SQCONTRATO = FFH.SQCONTRATO )  "
                lgsqlhd = lgsqlhd & " INNER JOIN PESSOA P ON (F.CDPESSOA = P.CDPESSOA  )  "
                lgsqlhd = lgsqlhd & " where FFH.cdMatricula =" & glfcdMatricula
                lgsqlhd = lgsqlhd & " and FFH.sqContrato =" & CInt(glfSqcontrato)
                ' The header is read for the month before glfDtInicioHistorico, which holds the
                ' band in force before the history being undone; e.g. a history date of 1 May
                ' gives competence 1 April. The join to PESSOA supplies the name printed in the
                ' report.
                lgsqlhd = lgsqlhd & " and FFH.dtCompetencia = #" & VB6.Format6(DateAdd("M", -1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#"
                lgsqlhd = lgsqlhd & " and FFH.tpRegistro  = 0"
                lghrshd.LoadFromSQL(lgsqlhd, glbDatabaseEmpresaODBC, 0, False)

                Do Until lghrshd.EOF

                    '' Carrega o dictionary dos campos para atualizar.
                    Dim lgValorFF As Object : lgValorFF = VB6.CreateObject6("Scripting.Dictionary", "")
                    lgValorFF.CompareMode = 1

                    lgValorFF("nrServico") = enuTipoHistorico.H_FichaFinanceiraHeader
                    lgValorFF("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza
                    lgValorFF("tpRegistro") = 0
                    lgValorFF("cdEstruturaSalarial") = lghrshd.Fields("cdEstruturaSalarial").AsInteger
                    lgValorFF("cdGrupoFaixaSalarial") = lghrshd.Fields("cdGrupoFaixaSalarial").AsInteger
                    lgValorFF("nrSequenciaFaixa") = lghrshd.Fields("nrSequenciaFaixa").AsInteger
                    lgValorFF("tpPagamento") = lghrshd.Fields("tpPagamento").AsString
                    ' Amounts and dates are passed as the strings read from the previous month's
                    ' header, so the update is fed that month's band values unchanged.
                    lgValorFF("vlSalarioFaixa") = lghrshd.Fields("vlSalarioFaixa").AsString
                    lgValorFF("vlCotacaoIndicadorFaixa") = lghrshd.Fields("vlCotacaoIndicadorFaixa").AsString
                    lgValorFF("dtInicioFaixa") = lghrshd.Fields("dtInicioFaixa").AsString
                    lgValorFF("dtFinalFaixa") = lghrshd.Fields("dtFinalFaixa").AsString
                    lgValorFF("cdAgenteNocivo") = lghrshd.Fields("cdAgenteNocivo").AsString

                    If zzzAtualizaFichaFinanceiraHeaderP(lgValorFF) Then

                        lgdtInicioHistorico = ""

                        '' atualiza histórico salarial - buscar data de validade do histórico
                        If lgcdMotivoEvolucao > 0 Then
                            ' focar na busca pelo código do motivo de evoluçao (Lei Comp.17320 - Item 10)
                            lgsql = "SELECT TOP 1 DTHISTORICO FROM HistoricoSalarial"
                            lgsql = lgsql & " where CDMOTIVO = " & lgcdMotivoEvolucao
                            lgsql = lgsql & " and cdMatricula = " & glfcdMatricula & " and sqContrato = " & CInt(glfSqcontrato)
                            lgsql = lgsql & " And dthistorico = dtValidade "
                            lgsql = lgsql & " and inSimulado = 0"
                            lgsql = lgsql & " and inMovtoFuncao = 0 "
                            lgsql = lgsql & " ORDER BY DTHISTORICO DESC "
                        Else
                            '' Na instalação/implantação do cliente nao foi definido o cód. de motivo evolução. Logo buscar na tabela LogCadastro a data de inicio da vigencia da faixa salarial desfeita.
                            lgsql = "SELECT TOP 1 dsConteudoAtual AS DTHISTORICO"
                            lgsql = lgsql & " FROM LogCadastro "
                            ' LogCadastro keys are the matricula and contract joined by one space,
                            ' e.g. matricula 1234 with contract 1 gives '1234 1'.
                            lgsql = lgsql & " WHERE dsChaveTabela = '" & glfcdMatricula & Space(1) & CInt(glfSqcontrato) & "'"
                            lgsql = lgsql & " AND nmcampo = 'dtInicioFaixa'"
                            lgsql = lgsql & " AND dtAlteracao <= # " & VB6.Format6(pardtInicioLeiCompl17320, "MM/DD/YYYY", 0, 0) & "#"
                            lgsql = lgsql & " ORDER BY dtAlteracao DESC  "
                        End If

                        ' On failure the jump to Final leaves the return value unset, so the
                        ' function returns the Boolean default, False.
                        If Not supCreateRecordset(lgsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUI_rsOpenDynamic, glbPlataforma, lgAdoHist) Then
                            GoTo Final
                        End If

                        ' With no matching row the start date stays empty.
                        If Not lgAdoHist.EOF Then
                            lgdtInicioHistorico = CStr(lgAdoHist("DTHISTORICO").Value)
                        End If

                        ' Se a data de Inicio da vigencia da faixa no h.s
                        ' --------------------------------------------------------------------------------------------------------------
                        If VB6.Format6(lgdtInicioHistorico, "YYYYMMDD", 0, 0) > VB6.Format6(lghrshd.Fields("dtInicioFaixa").AsString, "YYYYMMDD", 0, 0) And lgcdMotivoEvolucao = 0 Then
                            lgdtInicioHistorico = lghrshd.Fields("dtInicioFaixa").AsString
                        End If
                        '' Se a data de Inicio da vigencia da faixa no h.s

                        If Not zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("LEICOMPL17320",
                                        0, "", lgdtInicioHistorico, "", "(Null Value)" & vbVerticalTab & vbFormFeed, "(Null Value)" & vbVerticalTab & vbFormFeed, 0, 0, "", 0, 0, 0, "(Null Value)" & vbVerticalTab & vbFormFeed, "", 0, 0, 0) Then
                            ZzzDesfazHistoricoSalarialLei17320 = False
                            GoTo Final
                        End If

                        'excluir cálculo da folha para o funcionário
                        Call DeletaCalculoMatricula(0, (glfcdMatricula), (glfSqcontrato), glbDtRef, 9, 1, False, False, False, 0, True, 0)

                        ' Each @ placeholder fills from the right, so the matricula takes 7
                        ' columns and the contract 2; e.g. 1234 and 1 print as "   1234/ 1".
                        Call FilePrintLine6(lgnuArq, "Matrícula: " & VB6.Format6(glfcdMatricula, "@@@@@@@", 0, 0) & "/" & VB6.Format6(glfSqcontrato, "@@", 0, 0) & " - " & lghrshd.Fields("nmPessoa").AsString)

                    Else
                        ZzzDesfazHistoricoSalarialLei17320 = False
                        GoTo Final
                    End If

                    lgValorFF = Nothing

                    lghrshd.MoveNext()
                Loop

            Else
                ZzzDesfazHistoricoSalarialLei17320 = False
                GoTo Final
            End If

            lghrs.MoveNext()
        Loop

        ' The report is closed and True returned only after every qualifying contract has been
        ' processed.
        Call FileClose6(lgnuArq)
        ZzzDesfazHistoricoSalarialLei17320 = True
Final:
    End Function

End Class
