' Routines for payroll movements, absences and work schedules, each building its SQL by string
' concatenation and reading results through recordsets opened by the Databases helpers. Several
' share module-level state: glbSQL and Databases.glbSnapShot as a scratch query and result,
' glbParametro as a flag or list buffer, glbDtRef as the reference month, and the glc* and snp*
' variables consumed by AtualizaPeriodosTrabalhados. CarregaLocArrayInstalacaoCalendario must fill
' locArrayInstalacaoCalendario before ProcuraArrayCalendario can search it.
' VerificarAfastamentoO3P3 and AtualizarAfastamentoGerouBeneficio both use
' MontaSqlHistoricosAfastamento, so they select the same history rows. Most yes/no results use -1
' for true and 0 for false.
Option Strict Off
Option Explicit On

Imports GP.DAO
Imports GP.Dominio
Imports GP.Calculo
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6StringMethods
Imports VBLibrary.VB6VariantMethods
Imports Databases = SULibrary.modSUSQL
Imports RecordSets = VBLibrary.DAORecordset
Imports SULibrary.clsConfiguracaoRelatorio
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary.VBRUN

Public Module modMOVIMENT

    Public GlbMovimentoCedenciadoContrato As typMovimentoCedenciadoContrato

    ''' <summary>
    ''' Returns True when VERBATIPOPROCESSO links the given verba to process type 39. It returns
    ''' False when there is no such row, when the recordset cannot be opened, or when an exception
    ''' occurs.
    ''' </summary>
    Public Function fugidVerbaMovimentoGerado(parcdVerba As Short) As Boolean

        Dim sncTemp As RecordSets
        Dim strSQL As String

        fugidVerbaMovimentoGerado = False

        Try
            ' Only existence matters, so TOP 1 is enough.
            strSQL = "SELECT TOP 1 cdVerba FROM VERBATIPOPROCESSO WHERE cdTipoProcesso = 39 and cdVerba = " & parcdVerba
            If Databases.supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma, sncTemp) = 0 Then

                fugidVerbaMovimentoGerado = (sncTemp.RecordCount > 0)
                sncTemp.Close()

            End If
        Catch ex As Exception
            ' The error is shown to the user and swallowed, so the caller still receives False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Faz chamada para manter atualização de afastamentos superiores a 16 dias.
    ''' </summary>
    ''' <param name="pcdMatricula">cdMatricula</param>
    ''' <param name="pSqContrato">sqContrato</param>
    ''' <param name="PDtInicio">dtInicioAfastamento</param>
    ''' <param name="PdtFim">dtFimAfastamento</param>
    ''' <param name="PcdAfastamento">cdAfastamento</param>
    Function GravaHistoricoAfastamentoIntervalos(ByVal pcdMatricula As Double, ByVal pSqContrato As Short, ByVal PDtInicio As Object, ByVal PdtFim As Object, ByVal PcdAfastamento As Short) As Boolean

        ' Runs before either rebuild branch, on every call.
        Call modGPLIB.RefazHistoricoAfastamentoIntervalo_VIGENCIA_DROP()

        ' Only the string "-1" in MotivoAfastamento.inDesconsideraAfastAnt selects the
        ' DesconsideraAnt rebuild. Any other value, including no row, falls through to the
        ' standard rebuild.
        If modComum.BuscaDescricao("MotivoAfastamento", _
                               PcdAfastamento, _
                              "cdAfastamento", _
                              "inDesconsideraAfastAnt", _
                              "") = "-1" Then
            Return RefazHistoricoAfastamentoIntervaloDesconsideraAnt(pcdMatricula, pSqContrato, PcdAfastamento)
        Else
            Return RefazHistoricoAfastamentoIntervalo(pcdMatricula, pSqContrato, PcdAfastamento)
        End If


    End Function

    'Monta o select e executa a query de afastamentoxintervalo - trabalhadora gestante
    Public Function BuscaAfastamentoIntervalos(PcdAfastamento As Short, PsqIntervalo As Short, PCampoRetorno As Object) As String

        Dim strSQL As String
        Dim sncTemp As DAORecordset

        ' PCampoRetorno is both the selected column and the field read back at the end, so it must
        ' be a single plain column name. The result is "" when the query fails or finds no row for
        ' the (cdAfastamento, sqIntervalo) pair.
        strSQL = "select " & PCampoRetorno
        BuscaAfastamentoIntervalos = ""

        strSQL = strSQL & " from MotivoAfastamentoIntervalo "
        strSQL = strSQL & " Where cdAfastamento = " & PcdAfastamento
        strSQL = strSQL & " and sqIntervalo = " & PsqIntervalo
        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma, sncTemp) = 0 Then

            If Not sncTemp.EOF Then
                BuscaAfastamentoIntervalos = sncTemp(PCampoRetorno).Value
            End If

            sncTemp.Close()
        End If

    End Function

    'Calcula Periodo de Apuração de Afastamento
    Public Function PeriodoApuracaoAfastamentos(PEscala) As String

        Dim locDataInicial As String
        Dim locDataFinal As String

        ' The result is "start@end" as text, which callers must split on "@". It stays Nothing
        ' when no Escala row is found or the fallback query fails.
        PeriodoApuracaoAfastamentos = Nothing

        locDataInicial = ""
        locDataFinal = ""

        ' Dates are written as #mm/dd/yyyy# literals. The Escala row dated at glbDtRef is
        ' preferred.
        glbSQL = "Select * from Escala"
        glbSQL = glbSQL & " where cdEscala =" & PEscala
        glbSQL = glbSQL & " and dtEscala =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        If Databases.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma) = 0 Then

            ' When the schedule has no row for the reference date, the row dated 01/01/1900 serves
            ' as the schedule's default.
            If Databases.glbSnapShot.EOF Then
                glbSQL = "Select * from Escala"
                glbSQL = glbSQL & " where cdEscala =" & PEscala
                glbSQL = glbSQL & " and dtEscala =#01/01/1900#"
                ' On a failed fallback query the function jumps past all processing and returns
                ' Nothing.
                If Databases.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma) <> 0 Then
                    GoTo Trata_Erro
                End If
            End If

            Dim locData As String
            locData = ""

            If Not Databases.glbSnapShot.EOF Then
                'Verifica se o dia de inicio do periodo é o primeiro do mes ou se rodou no mes anterior
                If Databases.glbSnapShot("NrDiaInicioPonto").Value = 1 Then
                    ' When InMesAntPonto is set, the period runs from one month before glbDtRef up
                    ' to the day before glbDtRef. For glbDtRef on the 1st of a month M, it covers
                    ' all of month M-1.
                    If Databases.glbSnapShot("InMesAntPonto").Value Then
                        ' Período começa no mês anterior e termina no mês atual
                        locDataInicial = CStr(DateAdd6("m", -1, glbDtRef))
                        locDataFinal = CStr(DateAdd6("d", -1, glbDtRef))
                    Else
                        ' Otherwise the period runs from glbDtRef to the day before the same day
                        ' of the next month. For glbDtRef on the 1st of M, this covers all of
                        ' month M.
                        locDataInicial = glbDtRef
                        locDataFinal = CStr(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)))
                    End If
                Else
                    ' The start is day N of the month before glbDtRef, built as "dd/mm/yyyy".
                    ' AchaDataValida is applied to that text.
                    locDataInicial = AchaDataValida(Format6(Databases.glbSnapShot("NrDiaInicioPonto").Value, "00", 0, 0) & "/" & _
                                                    Format6(DateAdd6("m", -1, glbDtRef), "mm/yyyy", 0, 0))
                    'VALIDA SE A DATA E VALIDA, NAO EXISTE 31 DE FEVERERO POR EXEMPLO. SE NAO EXISTIR VAI DIMINUINDO O DIA ATE ACHAR
                    locData = Format6(Databases.glbSnapShot("NrDiaInicioPonto").Value, "00", 0, 0) & "/" & _
                              Format6(glbDtRef, "mm/yyyy", 0, 0)
                    ' The shared global glbParametro is reused here as a flag recording whether
                    ' the end day had to be shortened.
                    glbParametro = False
                    Do While Not IsDate6(locData)
                        ' Mid(locData,1,2) is the day and Mid(locData,3,8) keeps "/mm/yyyy", so
                        ' only the day is reduced by one per pass. For example, "31/04/yyyy"
                        ' becomes "30/04/yyyy" and stops there.
                        locData = Format6(Val(Mid(locData, 1, 2)) - 1, "00", 0, 0) & Mid(locData, 3, 8)
                        glbParametro = True
                    Loop
                    locDataFinal = locData                 'SE VALIDADO ASSIM PLOTA A DATA COMO O FINAL DO PERIODO
                    ' When day N exists unchanged, the end is N-1, so consecutive periods do not
                    ' share a day. For N=21 the period is the 21st of the previous month through
                    ' the 20th of the current month. When the day had to be shortened, the
                    ' shortened date itself is the end. For N=30 in February, the end is the 28th
                    ' or 29th.
                    If Not CBool(glbParametro) Then
                        locDataFinal = DateAdd6("d", -1, locDataFinal) 'CASO O ACHAR DATA VALIDA SUBTRAI 1 DIA DO PERIODO FINAL
                    End If

                End If

                PeriodoApuracaoAfastamentos = locDataInicial & "@" & locDataFinal
            End If

            ' The snapshot is closed whether or not a row was found. The early jump to Trata_Erro
            ' skips this close.
            Databases.glbSnapShot.Close()

        End If

Trata_Erro:

    End Function

    ''' <summary>
    ''' PSituacao is pasted right after "WHERE stCalendario", so it must carry its own operator,
    ''' such as "= 3" or "in (3,7)". The array is sized 0..RecordCount and filled from index 1, so
    ''' slot 0 stays empty.
    ''' </summary>
    Public Sub CarregaLocArrayInstalacaoCalendario(PSituacao)
        Dim glcRegistro As Short

        If Databases.supConsultaSQL("SELECT * FROM InstalacaoCalendario " & _
                                    " WHERE stCalendario " & PSituacao & _
                                    " ORDER BY stCalendario, cdSituacao", 512, glbDatabaseEmpresaODBC, snpWork) Then

            ' When the query fails, the previous array contents are kept unchanged.
            Redim6(locArrayInstalacaoCalendario, 0, snpWork.RecordCount)
            glcRegistro = 0
            While Not snpWork.EOF
                glcRegistro = glcRegistro + 1
                locArrayInstalacaoCalendario(glcRegistro).tpCalendario = snpWork("stCalendario").Value
                locArrayInstalacaoCalendario(glcRegistro).cdSituacao = snpWork("cdSituacao").Value
                locArrayInstalacaoCalendario(glcRegistro).tpDia = snpWork("tpDia").Value
                locArrayInstalacaoCalendario(glcRegistro).cdVerbaHorasDia = snpWork("cdVerbaHorasDia").Value
                locArrayInstalacaoCalendario(glcRegistro).cdVerbaHorasNot = snpWork("cdVerbaHorasNot").Value
                locArrayInstalacaoCalendario(glcRegistro).cdVerbaHorasExced = snpWork("cdVerbaHorasExced").Value
                locArrayInstalacaoCalendario(glcRegistro).cdVerbaHorasNotExced = snpWork("cdVerbaHorasNotExced").Value
                snpWork.MoveNext()
            End While
            snpWork.Close()
        End If

    End Sub

    ''' <summary>
    ''' Reloads the installation, rescission and employee data into shared recordsets. It then runs
    ''' AtualizaPeriodosTrabalhados for each matching contract. The result starts at -1 and becomes
    ''' 0 when a query fails. Only the missing-installation case exits immediately.
    ''' </summary>
    Public Function MarcaAtualizacaoPeriodosFerias(PMatricula, PContrato, PData) As Short

        Dim locSNPTemp As DAORecordset

        MarcaAtualizacaoPeriodosFerias = -1

        If Not Databases.supConsultaSQL("SELECT * FROM Empresa, InstalacaoGeral, InstalacaoFolha, Instalacao13Salario, InstalacaoRescisao", 512, glbDatabaseEmpresaODBC, snpInstalacaoGeral) Then
            MarcaAtualizacaoPeriodosFerias = 0
            Exit Function
        End If

        ' With no installation row, the user is warned and the function exits with -1 still set.
        If snpInstalacaoGeral.EOF Then
            supSMsgBox("Falta a Instalação Geral (Empresa, Folha ou 13º Salário).", 48)
            snpInstalacaoGeral.Close()
            Exit Function
        End If

        ' After this and the following failures the result is set to 0, but processing continues.
        If Not Databases.supConsultaSQL("SELECT * FROM Instalacao14Salario", 512, glbDatabaseEmpresaODBC, snpInstalacao14s) Then
            MarcaAtualizacaoPeriodosFerias = 0
        End If

        ' glcRegistroResc becomes -1 when the contract has any HistoricoRescisao row. It is reset
        ' to 0 at the end so later callers start clean.
        glcRegistroResc = 0

        If Not Databases.supConsultaSQL("SELECT * FROM HistoricoRescisao" & _
                                       " WHERE cdMatricula =" & PMatricula & _
                                       " AND sqContrato =" & PContrato _
                                       , 512, glbDatabaseEmpresaODBC, locSNPTemp) Then
            MarcaAtualizacaoPeriodosFerias = 0
        End If

        If Not locSNPTemp.EOF Then
            glcRegistroResc = -1
        End If

        locSNPTemp.Close()

        ' Only contracts with inFerias = 'S' are loaded. With no match, the loop below does
        ' nothing.
        If Not Databases.supConsultaSQL("SELECT Funcionario.*, Pessoa.DtNascimento FROM Funcionario, Pessoa " & _
                                       " WHERE Funcionario.cdMatricula =" & PMatricula & _
                                       " AND   Funcionario.sqContrato =" & PContrato & _
                                       " AND   Funcionario.cdPessoa = Pessoa.cdPessoa" & _
                                       " AND   inFerias = 'S'", 512, glbDatabaseEmpresaODBC, sncFuncionario) Then
            MarcaAtualizacaoPeriodosFerias = 0
        End If

        ' When PData is not a date, glbDtRef is used as the calculation date.
        If Not IsDate6(PData) Then
            glcDataCalculo = glbDtRef
            glcDtSaldoSalario = glbDtRef   'passando a dtRef para totalizar sera usado a dtRescisao ou qq outra que o usuario coloca ate a Rescisao.
        Else
            glcDataCalculo = PData
            glcDtSaldoSalario = PData   'passando a dtRef para totalizar sera usado a dtRescisao ou qq outra que o usuario coloca ate a Rescisao.
        End If

        While Not sncFuncionario.EOF

            'Pega data de rescisao
            glcDtRescisao = If(modRotinas.IsNull(sncFuncionario("dtRescisao").Value), "", sncFuncionario("dtRescisao").Value)
            ' Inside the loop glcDtSaldoSalario is overwritten with the contract's dtRescisao, or
            ' "" when it is null. The value set before the loop therefore applies only when no row
            ' is read.
            glcDtSaldoSalario = If(modRotinas.IsNull(sncFuncionario("dtRescisao").Value), "", sncFuncionario("dtRescisao").Value)    'se nao tiver dtRecisao limpa

            ' The shared recordsets opened above stay open during this call and are closed only
            ' after the loop.
            AtualizaPeriodosTrabalhados(-1, False)

            sncFuncionario.MoveNext()
        End While

        sncFuncionario.Close()
        snpInstalacaoGeral.Close()
        snpInstalacao14s.Close()
        glcRegistroResc = 0

    End Function

    ''' <summary>
    ''' Returns -1 when the range PDataInicio..PDataFim touches the period
    ''' PDataInicioApur..PDataFimApur, otherwise 0. Dates are compared as yyyy/mm/dd text, whose
    ''' character order matches date order.
    ''' </summary>
    Public Function PeriodoApuracao(PDataInicio, PDataFim, PDataInicioApur, PDataFimApur) As Short


        PeriodoApuracao = 0
        ' A range starting after the period ends is never counted, even when its end date is
        ' missing.
        If Format6(PDataInicio, "yyyy/mm/dd", 0, 0) <= Format6(PDataFimApur, "yyyy/mm/dd", 0, 0) Then
            ' The three tests are: the start lies inside the period, the end lies inside it, or
            ' the range encloses it. For example, a range from the 25th of one month to the 5th of
            ' the next matches the whole next month through the end-date test.
            If (Format6(PDataInicio, "yyyy/mm/dd", 0, 0) >= Format6(PDataInicioApur, "yyyy/mm/dd", 0, 0) And _
                Format6(PDataInicio, "yyyy/mm/dd", 0, 0) <= Format6(PDataFimApur, "yyyy/mm/dd", 0, 0)) _
                Or _
               (Format6(PDataFim, "yyyy/mm/dd", 0, 0) >= Format6(PDataInicioApur, "yyyy/mm/dd", 0, 0) And _
                Format6(PDataFim, "yyyy/mm/dd", 0, 0) <= Format6(PDataFimApur, "yyyy/mm/dd", 0, 0)) _
                Or _
               (Format6(PDataInicio, "yyyy/mm/dd", 0, 0) < Format6(PDataInicioApur, "yyyy/mm/dd", 0, 0) And _
                Format6(PDataFim, "yyyy/mm/dd", 0, 0) > Format6(PDataFimApur, "yyyy/mm/dd", 0, 0)) Then

                PeriodoApuracao = -1
            End If

            ' An end that is not a date is treated as open-ended. Any start on or before the
            ' period end then counts.
            If Not IsDate6(PDataFim) Then
                PeriodoApuracao = -1
            End If

        End If

    End Function

    ''' <summary>
    ''' Linear scan of the loaded calendar array, matching cdVerbaHorasDia only. Returns -1 on the
    ''' first match and 0 otherwise, including when the array was never loaded.
    ''' </summary>
    Public Function ProcuraArrayCalendario(PVerba) As Short

        Dim glcContador As Short

        ProcuraArrayCalendario = 0
        For glcContador = 1 To UBound6(locArrayInstalacaoCalendario, 1)
            If PVerba = locArrayInstalacaoCalendario(glcContador).cdVerbaHorasDia Then
                ProcuraArrayCalendario = -1
                Exit For
            End If
        Next
    End Function

    'Gera o periodo apuração para a escala COM 31 situacoes
    Public Function SituacaoDiaEscala(PEscala, PData) As String

        Dim locSituacao() As typEscala
        Dim sncEscala As RecordSets
        Dim loccount, dia As Object
        Dim locNrDias As Short

        SituacaoDiaEscala = ""

        ' Val(PEscala) turns non-numeric input into 0.
        glbSQL = "Select * from Escala where CdEscala = " & Val(PEscala)
        If Databases.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma, sncEscala) = 0 Then

            If Not sncEscala.EOF Then
                loccount = Nothing
                ' dsConteudo stores one 33-character block per cycle day, and the situation code
                ' is the first character of each block. Day k is at position 33k-32: day 1 at 1,
                ' day 2 at 34. It is stored at index k-1.
                ReDim locSituacao(sncEscala("nrDias").Value)
                For loccount = 1 To (sncEscala("nrDias").Value)
                    locSituacao(loccount - 1).cdSituacao = Mid(sncEscala("dsConteudo").Value, ((loccount * 33) - 32), 1)
                Next
                locNrDias = sncEscala("nrDias").Value

                ' The date is converted to a number by DateToDouble6 and truncated, and its
                ' remainder by nrDias picks the cycle day. For example, 45000 with nrDias 7 gives
                ' 4, the fifth block's code. nrDias must be positive.
                dia = (CInt(VB6Support.DateToDouble6(DateSerial(Year(PData), Month(PData), Day(PData)))) Mod locNrDias)

                SituacaoDiaEscala = locSituacao(dia).cdSituacao

            End If

            sncEscala.Close()

        End If

    End Function

    ''' <summary>
    ''' PValor is an hours value with a comma decimal, such as "8,30". The function returns -1
    ''' unless the two digits after the comma exceed 59. In that case it returns -1 only if the
    ''' linked verba (process type 22) has tpReferencia "H".
    ''' </summary>
    Public Function VerbaTipoProcessoMovimentoDecimal(PTipo, PCodigo, PValor) As Short

        'VERIFICA SE A VERBA TEM HORAS EXTRAS NO PONTO ELETRONICO

        VerbaTipoProcessoMovimentoDecimal = 0

        ' A value with no comma, such as "8", is accepted at once.
        If InStr(PValor, ",") > 0 Then
            ' The two characters after the comma are compared as a number. "8,75" gives 75, which
            ' exceeds 59 and triggers the lookup, while "8,30" and "8,5" pass directly.
            If Mid(PValor, InStr(PValor, ",") + 1, 2) > 59 Then

                glbSQL = "Select cdAusencia, tpReferencia from Ausencia,verba,VerbaTipoProcesso"
                ' PTipo "V" means PCodigo is a verba matched against cdVerbaHorasDia. Any other
                ' value treats it as an absence code.
                If PTipo = "V" Then
                    glbSQL = glbSQL & " where cdVerbaHorasDia = " & PCodigo
                Else
                    glbSQL = glbSQL & " where cdAusencia = " & PCodigo
                End If
                glbSQL = glbSQL & " and Verba.cdverba = cdVerbaHorasDia "
                glbSQL = glbSQL & " and VerbaTipoProcesso.cdTipoProcesso = 22"
                glbSQL = glbSQL & " and VerbaTipoProcesso.cdverba = cdVerbaHorasDia "

                If Databases.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma) = 0 Then

                    If Not Databases.glbSnapShot.EOF Then
                        If Databases.glbSnapShot("TpReferencia").Value = "H" Then
                            VerbaTipoProcessoMovimentoDecimal = -1
                        End If
                    End If

                    Databases.glbSnapShot.Close()

                End If
            Else
                VerbaTipoProcessoMovimentoDecimal = -1
            End If
        Else
            VerbaTipoProcessoMovimentoDecimal = -1
        End If

    End Function

    'verifica se o vinculo empregaticio substitui a verba
    Public Function VerbaVinculo(PVinculo, PVerba) As Short

        ' Finds the replacement verba for the employment link. A row for the given vínculo wins. A
        ' row with vínculo 0 applies only when the given vínculo has no row for that verba.
        glbSQL = "SELECT * FROM VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " WHERE (cdVinculoEmpregaticio=" & PVinculo
        glbSQL = glbSQL & "   AND  cdVerbaOrigem =" & PVerba & ")"
        glbSQL = glbSQL & "    or (cdVinculoEmpregaticio= 0 "
        glbSQL = glbSQL & "   AND cdVerbaOrigem =" & PVerba
        glbSQL = glbSQL & " and cdVerbaOrigem not in "
        glbSQL = glbSQL & "       (SELECT cdVerbaOrigem FROM VinculoEmpregaticioVerba"
        glbSQL = glbSQL & "         Where cdVinculoEmpregaticio= " & PVinculo & "))"
        glbSQL = glbSQL & "  AND cdVerbaOrigem =" & PVerba
        If Databases.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma) = 0 Then
            If Not Databases.glbSnapShot.EOF Then
                ' When nothing matches or the query fails, the function returns 0, the Short
                ' default.
                VerbaVinculo = Databases.glbSnapShot("cdverbaDestino").Value
            End If
            Databases.glbSnapShot.Close()
        End If

    End Function

    Public Function VerificaMovimentoVariavel(PDataInicio, PDataFim) As Short

        ' The hourglass cursor is restored only in the path where a verba list was built and the
        ' second query succeeds.
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        glbParametro = ""

        ' glbParametro is reused as a text buffer that collects all four verba codes of every
        ' calendar row with stCalendario 3 or 7, each followed by a comma.
        glbSQL = "Select * from InstalacaoCalendario"
        glbSQL = glbSQL & " where stCalendario in(7,3)"
        If Not Databases.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma) = 0 Then
            Exit Function
        End If

        While Not Databases.glbSnapShot.EOF
            glbParametro = glbParametro & Databases.glbSnapShot("cdVerbaHorasDia").Value & ","
            glbParametro = glbParametro & Databases.glbSnapShot("cdVerbaHorasExced").Value & ","
            glbParametro = glbParametro & Databases.glbSnapShot("cdVerbaHorasNot").Value & ","
            glbParametro = glbParametro & Databases.glbSnapShot("cdVerbaHorasNotExced").Value & ","

            Databases.glbSnapShot.MoveNext()
        End While
        Databases.glbSnapShot.Close()

        If glbParametro <> "" Then

            glbSQL = "Select * from MovimentoVariavel "
            glbSQL = glbSQL & " where cdMatricula =" & glbCdMatricula
            glbSQL = glbSQL & "   and sqContrato =" & glbSqContrato
            ' Mid drops the trailing comma from the list.
            glbSQL = glbSQL & "   and cdVerba in(" & Mid(glbParametro, 1, Len6(glbParametro) - 1) & ")"
            ' The competência window runs from the 1st of PDataInicio's month to the last valid
            ' day of PDataFim's month. AchaDataValida is given "31/mm/yyyy" for the end.
            glbSQL = glbSQL & "   and DtCompetencia between #" & Format6("01/" & Format6(PDataInicio, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and #" & Format6(AchaDataValida("31/" & Format6(PDataFim, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"

            If Not Databases.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma) = 0 Then
                Exit Function
            End If

            If Not Databases.glbSnapShot.EOF Then
                ' Returns -1 when the current glbCdMatricula/glbSqContrato has any such movement.
                ' Otherwise it returns 0.
                VerificaMovimentoVariavel = -1
            End If
            Databases.glbSnapShot.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

    End Function

    ''' <summary>
    ''' Returns True when another movement of the same verba for this employee and contract has a
    ''' validity range containing PDtInicio or PdtFim. The movement being tested is excluded by its
    ''' verba and dates. Other movements come from PlocArray (when PTemArray) and from the database
    ''' for the glbDtRef month.
    ''' </summary>
    Public Function VerificaMovtoDuplicado(pcdMatricula As String, _
                                           pSqContrato As String, _
                                           PVerba As String, _
                                           PDtInicio As Object, _
                                           PdtFim As Object, _
                                           PTemArray As Boolean, _
                                           PlocArray As Object, _
                                           POrigem As String) As Boolean

        Dim locControle As Short
        ' Rows 1..5 hold matrícula, contrato, verba, start and end. Column 0 is never filled, so
        ' every loop starts at 1.
        Dim locLinha(5, 0)
        Dim locSNPMovtoVariavel As RecordSets
        Dim locAchou As Boolean
        Dim locCdMatricula As Double

        VerificaMovtoDuplicado = False

        'PASSA O ARRAY DE MOVIMENTOVARIAVEL JA MONTADO PARA TESTAR
        If PTemArray Then
            'MONTA UM ARRAY SOMENTE COM AS LINHAS DE MOVIMENTO VARIAVEL
            If POrigem = "F" Then 'ORIGEM VEM DA FOLHA VAI EM BUSCA APENAS DE VERBAMOVTOVARIAVEL
                ' With origin "F", PlocArray columns 1, 2, 4, 8 and 9 supply matrícula, contrato,
                ' verba, start and end.
                For locControle = 1 To UBound6(PlocArray, 2)
                    locCdMatricula = Val(LimpaDados(PlocArray(1, locControle), 2))

                    ' Only rows of the same matrícula and contrato are kept. The row identical to
                    ' the movement under test is skipped.
                    If Val(pcdMatricula) = locCdMatricula And _
                        pSqContrato = CStr(PlocArray(2, locControle)) AndAlso _
                        Not (Val(PVerba) = Val(PlocArray(4, locControle)) And _
                             CDate6(PDtInicio) = CDate6(PlocArray(8, locControle)) And _
                             CDate6(PdtFim) = CDate6(PlocArray(9, locControle))) Then

                        ReDim Preserve locLinha(5, UBound6(locLinha, 2) + 1)
                        locLinha(1, UBound6(locLinha, 2)) = locCdMatricula
                        locLinha(2, UBound6(locLinha, 2)) = PlocArray(2, locControle)
                        locLinha(3, UBound6(locLinha, 2)) = PlocArray(4, locControle)
                        locLinha(4, UBound6(locLinha, 2)) = PlocArray(8, locControle)
                        locLinha(5, UBound6(locLinha, 2)) = PlocArray(9, locControle)
                    End If
                Next
            Else                  'ORIGEM VEM DA TELA MOVIMENTO.

                ' For any other origin the array has no dates. Each row is assumed valid from
                ' glbDtRef to the day before the same day next month, and the verba is compared
                ' against column 7.
                For locControle = 1 To UBound6(PlocArray, 2)
                    locCdMatricula = Val(LimpaDados(PlocArray(1, locControle), 2))
                    If Val(pcdMatricula) = locCdMatricula And _
                        pSqContrato = CStr(PlocArray(2, locControle)) AndAlso _
                        Not (Val(PVerba) = Val(PlocArray(7, locControle)) And _
                             CDate6(PDtInicio) = Format6(glbDtRef, "dd/mm/yyyy", 0, 0) And _
                             CDate6(PdtFim) = DateAdd6("d", -1, DateAdd6("m", 1, Format6(glbDtRef, "dd/mm/yyyy", 0, 0)))) Then

                        ReDim Preserve locLinha(5, UBound6(locLinha, 2) + 1)
                        locLinha(1, UBound6(locLinha, 2)) = locCdMatricula
                        locLinha(2, UBound6(locLinha, 2)) = PlocArray(2, locControle)
                        locLinha(3, UBound6(locLinha, 2)) = PlocArray(4, locControle)
                        locLinha(4, UBound6(locLinha, 2)) = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                        locLinha(5, UBound6(locLinha, 2)) = DateAdd6("d", -1, DateAdd6("m", 1, Format6(glbDtRef, "dd/mm/yyyy", 0, 0)))

                    End If
                Next
            End If
        End If

        'PROCURA EM MOVIMENTOVARIAVEL E MOVIMENTOFIXO
        glbSQL = "SELECT cdMatricula, sqContrato, cdVerba, dtcompetencia as dtInicioValidade, dateadd('d',-1,dateadd('M',1,dtcompetencia)) as dtFinalValidade FROM MOVIMENTOVARIAVEL "
        ' The UNION merges variable movements of the glbDtRef competência with fixed movements
        ' whose validity covers glbDtRef. Variable movements get a one-month validity computed in
        ' SQL. Results are ordered by verba and start.
        glbSQL = glbSQL & " WHERE CdMatricula = " & Val(pcdMatricula)
        glbSQL = glbSQL & " AND sqContrato = " & Val(pSqContrato)
        glbSQL = glbSQL & " AND dtCompetencia  = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " SELECT cdMatricula, sqContrato, cdVerba, dtInicioValidade, dtFinalValidade FROM MOVIMENTOFIXO"
        glbSQL = glbSQL & " WHERE CdMatricula = " & Val(pcdMatricula)
        glbSQL = glbSQL & " AND sqContrato = " & Val(pSqContrato)
        glbSQL = glbSQL & " AND #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# BETWEEN dtInicioValidade and dtFinalValidade"
        glbSQL = glbSQL & " ORDER BY cdverba,dtInicioValidade"
        If Databases.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma, locSNPMovtoVariavel) = 0 Then
            Do While Not locSNPMovtoVariavel.EOF

                locAchou = False

                'verifica se esta lendo as mesmas datas e mesma verba da array para desconsiderar na verificação de sussb não processar duplicidade
                If Not CBool(Val(PVerba) = locSNPMovtoVariavel("cdVerba").Value And _
                             CDate6(PDtInicio) = locSNPMovtoVariavel("dtInicioValidade").Value And _
                             CDate6(PdtFim) = locSNPMovtoVariavel("DtFinalValidade").Value) Then

                    'verifica se esta lendo as mesmas datas da array para desconsiderar na verificação de sussb não processar duplicidade
                    For locControle = 1 To UBound6(locLinha, 2)
                        ' A database row already supplied by the array is not added twice.
                        If locLinha(3, locControle) = locSNPMovtoVariavel("cdVerba").Value And _
                            CDate6(locLinha(4, locControle)) = locSNPMovtoVariavel("dtInicioValidade").Value And _
                            CDate6(locLinha(5, locControle)) = locSNPMovtoVariavel("DtFinalValidade").Value Then
                            locAchou = True
                            Exit For
                        End If
                    Next

                    If locAchou = False Then
                        ReDim Preserve locLinha(5, UBound6(locLinha, 2) + 1)
                        locLinha(1, UBound6(locLinha, 2)) = locSNPMovtoVariavel("cdMatricula").Value
                        locLinha(2, UBound6(locLinha, 2)) = locSNPMovtoVariavel("sqContrato").Value
                        locLinha(3, UBound6(locLinha, 2)) = locSNPMovtoVariavel("cdVerba").Value
                        locLinha(4, UBound6(locLinha, 2)) = locSNPMovtoVariavel("dtInicioValidade").Value
                        locLinha(5, UBound6(locLinha, 2)) = locSNPMovtoVariavel("DtFinalValidade").Value
                    End If
                End If
                locSNPMovtoVariavel.MoveNext()
            Loop
            locSNPMovtoVariavel.Close()

            ' The result is computed only when the query succeeds. A failed query returns False
            ' even if the array held duplicates. For example, an existing range from the 10th to
            ' the 20th and a new range from the 5th to the 12th overlap because the new end, the
            ' 12th, falls inside.
            For locControle = 1 To UBound6(locLinha, 2)
                If locLinha(3, locControle) = Val(PVerba) Then

                    If CDate6(PDtInicio) >= CDate6(locLinha(4, locControle)) And CDate6(PDtInicio) <= CDate6(locLinha(5, locControle)) Then
                        VerificaMovtoDuplicado = True
                    Else
                        If CDate6(PdtFim) >= CDate6(locLinha(4, locControle)) And CDate6(PdtFim) <= CDate6(locLinha(5, locControle)) Then
                            VerificaMovtoDuplicado = True
                        End If
                    End If
                End If
            Next

        End If
    End Function


    ''' <summary>
    ''' Opens report 179 with a header of company name, the fixed title and the current month and
    ''' year taken from Now rather than glbDtRef. It then closes the report at once.
    ''' </summary>
    Public Sub ImprimeMovtoDuplicado(PnmFuncionario, pcdMatricula, pSqContrato, PVerba, PDtInicio, PdtFim)
        'Movimentos lançados na rotina Atualiza Movimento(Funções 336/411) com datas iguais

        supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & _
                               "<@Funcionários com movimento Duplicado@>" & _
                               "<@" & Trim(MesExtenso(Format6(Now, "mm", 0, 0))) & _
                               "/" & Format6(Now, "YYYY", 0, 0) & "@><@ @>", Nothing)

        supFinalizaRelatorio(Nothing)
    End Sub

    ''' <summary>
    ''' Delegates to MotivoAfastamentoIntervaloDAO using the company ODBC connection.
    ''' </summary>
    Public Function BuscarAfastamentoIntervalosO3P3(motivoAfastamento As Integer) As String
        Return New Global.GP.DAO.MotivoAfastamentoIntervaloDAO(glbDatabaseEmpresaODBC).ObterAfastamentoIntervalosO3P3(motivoAfastamento)
    End Function

    ''' <summary>
    ''' Sums the days of earlier absences with the same motive, and the same CID when one is given,
    ''' inside the reincidence window. It adds the new absence's inclusive length. The total is
    ''' returned only when it exceeds the first interval's nrDiasAte, otherwise 0. For example, with
    ''' nrDiasAte 15, 10 earlier days plus 8 new days returns 18, while 10 plus 5 returns 0.
    ''' </summary>
    Public Function VerificarAfastamentoO3P3(pCdmatricula As String, _
                                             pSqContrato As Integer, _
                                             pCdAfastamento As Integer, _
                                             pDtInicioAfastamento As Date, _
                                             pDtFimAfastamento As Date, _
                                             Optional pCID As String = "0", _
                                             Optional pMostrarAfastamentoVencidos As Boolean = False) As Integer

        Dim sncHistorico As RecordSets
        Dim locNrDiasAte As String
        Dim locNrDiasReincidencia As String
        Dim locDt60Dias As Date
        Dim locNrDias As Long
        Dim locTotalDias As Integer

        ' The limit comes from interval sqIntervalo 1 of the motive.
        locNrDiasAte = modGPLIB.BuscaDescricao_2("MOTIVOAFASTAMENTOINTERVALO", pCdAfastamento, "cdAfastamento", 1, "sqIntervalo", "nrDiasAte")
        locNrDiasReincidencia = modComum.BuscaDescricao("MotivoAfastamento", pCdAfastamento, "cdAfastamento", "nrDiasReincidenciaAfast", "")
        ' The window starts nrDiasReincidenciaAfast days before the new start, as read from
        ' MotivoAfastamento.
        locDt60Dias = DateAdd6("d", Val(-locNrDiasReincidencia), pDtInicioAfastamento)
        ' Both ends are counted, so an absence starting and ending on the same day gives 1.
        locNrDias = DateDiff6("d", pDtInicioAfastamento, pDtFimAfastamento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        locTotalDias = 0

        ' A failed query returns 0, as if no threshold were reached.
        If Not modRotinasComExcessao.funCreateRecordsetEx(MontaSqlHistoricosAfastamento(pCdmatricula, pSqContrato, pCdAfastamento, pDtInicioAfastamento, locDt60Dias, pCID), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma, sncHistorico) Then
            Return 0
        End If

        Do While Not sncHistorico.EOF
            locTotalDias = locTotalDias + sncHistorico("Dias").Value
            sncHistorico.MoveNext()
        Loop

        ' With pMostrarAfastamentoVencidos set, only the earlier days are returned, without the
        ' new absence or the limit test.
        If pMostrarAfastamentoVencidos Then
            Return locTotalDias
        ElseIf locTotalDias + locNrDias > Val(locNrDiasAte) Then
            Return CInt(locTotalDias + locNrDias)
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Builds the history query shared by the check and the update. A history row is included only
    ''' when it starts on or after pDt60Dias and ends on or before the new start. Each row's
    ''' inclusive day count is returned as Dias.
    ''' </summary>
    Private Function MontaSqlHistoricosAfastamento(pCdmatricula As String, _
                                                   pSqContrato As Integer, _
                                                   pCdAfastamento As Integer, _
                                                   pDtInicioAfastamento As Date, _
                                                   pDt60Dias As Date, _
                                                   Optional pCID As String = "0") As String

        Dim strFiltroCID As String = ""

        ' The default "0" means no CID filter.
        If pCID = "0" Then
            strFiltroCID = ""
        Else
            ' Single quotes in the CID are doubled so the value stays inside its SQL literal.
            strFiltroCID = String.Format("AND H.CdCID = '{0}'", Replace(pCID, "'", "''"))
        End If

        ' A blank cdCID is returned as '0', matching the "no CID" convention of pCID.
        Return String.Format("SELECT DtGravacao, CASE WHEN cdCID = '' THEN '0' ELSE cdCid END cdCID ," & vbCrLf & _
                             "DtInicioAfastamento, DtFimAfastamento, DATEDIFF(DAY, DtInicioAfastamento, DtFimAfastamento)+1 AS Dias," & vbCrLf & _
                             "CdMotivoAfastamento,inGerouBeneficio, cdSefipReincidencia , nrDiasReincidenciaAfast" & vbCrLf & _
                             "FROM HISTORICOAFASTAMENTO H" & vbCrLf & _
                             "LEFT JOIN MOTIVOAFASTAMENTO M ON M.cdAfastamento = H.CdMotivoAfastamento" & vbCrLf & _
                             "WHERE H.cdMatricula = {0} " & vbCrLf & _
                             "AND H.sqContrato = {1}" & vbCrLf & _
                             "{2}" & vbCrLf & _
                             "AND H.CdMotivoAfastamento = {3}" & vbCrLf & _
                             "AND (H.DtInicioAfastamento >= '{4}' AND (H.DtFimAfastamento <= '{5}'))", _
                             Val(pCdmatricula), pSqContrato, strFiltroCID, pCdAfastamento, _
                             pDt60Dias.ToString("MM/dd/yyyy"), pDtInicioAfastamento.ToString("MM/dd/yyyy"))

    End Function

    ''' <summary>
    ''' Selects the same history rows that VerificarAfastamentoO3P3 counts and sets inGerouBeneficio
    ''' to '-1' on each of them. It does nothing when the query fails.
    ''' </summary>
    Public Sub AtualizarAfastamentoGerouBeneficio(pCdmatricula As String, _
                                                  pSqContrato As Integer, _
                                                  pCdAfastamento As Integer, _
                                                  pDtInicioAfastamento As Date, _
                                                  pDtFimAfastamento As Date, _
                                                  Optional pCID As String = "0")

        Dim sncHistorico As RecordSets
        Dim locNrDiasReincidencia As String
        Dim locDt60Dias As Date

        locNrDiasReincidencia = modComum.BuscaDescricao("MotivoAfastamento", pCdAfastamento, "cdAfastamento", "nrDiasReincidenciaAfast", "")
        ' The unary minus converts the text count to a number under Option Strict Off.
        locDt60Dias = DateAdd6("d", -locNrDiasReincidencia, pDtInicioAfastamento)

        If Not modRotinasComExcessao.funCreateRecordsetEx(MontaSqlHistoricosAfastamento(pCdmatricula, pSqContrato, pCdAfastamento, pDtInicioAfastamento, locDt60Dias, pCID), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, Databases.glbPlataforma, sncHistorico) Then
            Exit Sub
        End If

        Do While Not sncHistorico.EOF
            ' Each row is updated by matrícula, contrato, motive and start date, not by CID.
            Databases.supExecutaSQL(String.Format("UPDATE HISTORICOAFASTAMENTO SET inGerouBeneficio = '-1'" & vbCrLf & _
                                                  "WHERE cdMatricula = {0} " & vbCrLf & _
                                                  "AND sqContrato = {1}" & vbCrLf & _
                                                  "AND CdMotivoAfastamento = {2}" & vbCrLf & _
                                                  "AND DtInicioAfastamento = '{3}'", _
                                                  Val(pCdmatricula), pSqContrato, sncHistorico("CdMotivoAfastamento").Value, _
                                                  Format6(sncHistorico("DtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0)), _
                                    128, glbDatabaseEmpresaODBC)
            sncHistorico.MoveNext()
        Loop

    End Sub

End Module
