' Payroll helper routines that read and update the company database through SQL strings built by
' concatenation with Jet-style #mm/dd/yyyy# date literals, run either through clsContainer or
' through supCreateRecordset with the shared glbSQL text. One routine checks whether a contract
' has an active service-time history for a termination period. Another moves the employee's
' last-vacation-period date to the oldest open acquisition period. A third sums employer
' contribution percentages selected by digit flags, and the last counts worked months that have at
' least 15 days.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports GP.DAO
Imports VB = Microsoft.VisualBasic

Imports System
Imports GARMETIX.Extensoes
Imports GARMETIX.GP.AcessoDados

Partial Public Module modFOLHA

    Public locVlMediaAnterior As Double
    Public locVlAnterior As Double
    Public locPcAnterior As Double
    Public LocPcMediaAnterior As Double
    Public Glbvl13sCalculado As Double
    Public Glbvl13sMediaCalculado As Double
    Public Glbvl13sAnualCalculado As Double
    Public Glbvl13sMediaAnualCalculado As Double
    Public glcDataBaseSegurancaODBC As DAODatabase
    Public locSQL As String = ""
    Public Glbdt13sAnt As String = ""
    Public Glbdt14sAnt As String = ""
    Public glcSQLCalculo As String = ""

    Public locInErro As Short
    Public K As Short
    Public Glbvl14sCalculado As Double
    Public Glbvl14sMediaCalculado As Double
    Public Glbvl14sAnualCalculado As Double
    Public Glbvl14sMediaAnualCalculado As Double

    Private glfAchouInconsistencias As Boolean
    ''' <summary>
    ''' Returns True only when the lookup succeeds and finds no active (INSITUACAO = -1)
    ''' HISTORICOTEMPOSERVICOCONTR row running from the contract's admission date to parDtAte.
    ''' Otherwise parMensagem tells which case blocked it. Because the result is set to False before
    ''' the query, any failure keeps the False result.
    ''' </summary>
    Public Function fugVerificaExcluiRescHistoricoTS(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByRef parMensagem As String, ByVal parDtAte As Date) As Boolean
        Dim sql As String
        Dim snpWork As New clsContainer
        Dim vlDTDE As String = ""

        Try


            ' The admission date becomes the DTDE bound of the search, so a history row only
            ' matches when it starts exactly on the admission date.
            vlDTDE = BuscaInformacaoFuncionario(parcdMatricula, parsqContrato, "dtAdmissao")

            fugVerificaExcluiRescHistoricoTS = False
            sql = " SELECT TOP 1 "
            sql = sql & "  cdMatricula"
            sql = sql & " From"
            sql = sql & "  HISTORICOTEMPOSERVICOCONTR"
            sql = sql & " Where cdMatricula = " & parcdMatricula
            sql = sql & "    AND SQCONTRATO = " & parsqContrato
            sql = sql & "    AND DTDE = #" & Format6(vlDTDE, "mm/dd/yyyy") & "# And dtAte = #" & Format6(parDtAte, "mm/dd/yyyy") & "#"
            sql = sql & "    AND INSITUACAO = -1"
            ' A failed query and an existing history row both return False, but they leave
            ' different messages in parMensagem so the caller can tell them apart.
            If Not snpWork.LoadFromSQL(sql, glbDatabaseEmpresaODBC) Then
                parMensagem = "Erro na pesquisa de integridade na tabela HISTORICOTEMPOSERVICOCONTR."
            ElseIf Not snpWork.EOF Then
                parMensagem = "Existe Histórico de Tempo de Serviço para a Rescisão"
            Else
                fugVerificaExcluiRescHistoricoTS = True
            End If
            snpWork = Nothing

        Catch ex As Exception
            ' Exceptions are shown to the user through the translated Err text instead of being
            ' rethrown, and the function result stays False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    '''   Atualiza o campo DtUltPerFerGoz do Funcionario.
    ''' </summary>
    ''' <param name="pcdMatricula">
    ''' Matricula do Funcionario a ser atualizado.
    ''' </param>
    ''' <param name="psqContrato">
    ''' SqContrato do Funcionario a ser atualizado.
    ''' </param>
    ''' <param name="pDtInicioPeriodoAquisitivo">
    ''' Retroencadeia a variavel pDtInicioPeriodoAquisitivo com a data do periodo
    ''' aquisitivo mais antigo, deste modo esta variavel sempre irá conter a menor
    ''' data de saldo.
    ''' </param>
    Public Sub AtualizaDtUltPerFerGozFuncionario(ByVal pcdMatricula As Integer, ByVal psqContrato As Short, ByRef pDtInicioPeriodoAquisitivo As String)
        ' Joins each acquisition period of the contract that still has vacation balance, or has no
        ' PeriodoConcessao row for the same start date. Because of the ascending dtInicioPeriodo
        ' order, the first row is the oldest open period. Funcionario.NrPeriodo is aliased
        ' NrPedidoFunc so it does not clash with PeriodoAquisicao.nrPeriodo.
        glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, PeriodoAquisicao.nrPeriodo, PeriodoAquisicao.dtInicioPeriodo, DtUltPerFerGoz, Funcionario.NrPeriodo as NrPedidoFunc"
        glbSQL = glbSQL & " from Funcionario, PeriodoAquisicao "
        glbSQL = glbSQL & " where Funcionario.cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & "   and Funcionario.sqContrato = " & psqContrato
        glbSQL = glbSQL & " and PeriodoAquisicao.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and PeriodoAquisicao.sqContrato = Funcionario.sqContrato"
        glbSQL = glbSQL & " and (NrDiasSaldoFeriasPeriodo > 0 "
        glbSQL = glbSQL & " or not exists(Select cdMatricula, sqContrato from PeriodoConcessao"
        glbSQL = glbSQL & " where PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
        glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
        glbSQL = glbSQL & " and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo))"
        glbSQL = glbSQL & " order by PeriodoAquisicao.cdMatricula, PeriodoAquisicao.sqContrato, dtInicioPeriodo ASC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' With no open period, nothing is updated and pDtInicioPeriodoAquisitivo comes back
        ' unchanged.
        If Not snpWork.EOF Then

            '- Atualiza a matricula
            glbSQL = "Update Funcionario "
            ' The caller's date is kept only when it is a valid date and the employee's nrPeriodo
            ' is -1. In every other case it is replaced by the oldest open period start, and that
            ' value is returned to the caller through ByRef.
            If Not IsDate6(pDtInicioPeriodoAquisitivo) _
                Or snpWork("NrPedidoFunc").Value <> -1 Then


                pDtInicioPeriodoAquisitivo = snpWork("dtInicioPeriodo").Value

            End If
            ' Both dates are formatted as yyyy/mm/dd, so any time part is ignored in the
            ' comparison. When they differ, the date is written, and nrPeriodo is also reset to 0
            ' when it is -1 or greater.
            If Format6(snpWork("DtUltPerFerGoz").Value, "yyyy/mm/dd") <> Format6(pDtInicioPeriodoAquisitivo, "yyyy/mm/dd") Then
                glbSQL = glbSQL & " set DtUltPerFerGoz =#" & Format6(pDtInicioPeriodoAquisitivo, "mm/dd/yyyy") & "#"
                If snpWork("NrPedidoFunc").Value > -1 Then
                    glbSQL = glbSQL & ", nrPeriodo = 0"
                End If
            Else
                ' When the date is already current, only nrPeriodo is written. A value of -1 is
                ' written back unchanged, and any other value becomes 0.
                If snpWork("NrPedidoFunc").Value = -1 Then
                    glbSQL = glbSQL & " set  nrPeriodo = " & snpWork("NrPedidoFunc").Value
                Else
                    glbSQL = glbSQL & " set  nrPeriodo = 0"
                End If
            End If

            glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato =" & snpWork("Sqcontrato").Value


            ' The UPDATE runs through the same helper opened in edit mode, with no recordset
            ' returned.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoEdicao, glbPlataforma) Then

                Exit Sub

            End If

        End If

        snpWork.Close()

    End Sub

    ''' <summary>
    ''' Returns a percentage sum taken from an instalacaoFPAS row, or 0 when the full philanthropy
    ''' exemption applies, no FPAS row is found, or a query fails. parRetorno is a string of digit
    ''' flags, and each digit adds one component. For example, "125" with PcContribuicaoEmpresa 200,
    ''' vlRATReajustado 3 and pcSAT 1 gives 200/10 + 3 + 1 = 24.
    ''' </summary>
    Public Function FunInssEmpresaSatTerceiros(ParTpAtividade, parcdMatricula, parsqContrato, parRetorno, parCdTomador) As Double

        Dim snpConvenio As DAORecordset
        Dim snpTomador As DAORecordset
        Dim snpConvenioTerceiro As DAORecordset
        Dim snpTerceirosContrib As DAORecordset
        Dim snpParserTomador As DAORecordset
        Dim snpPCInstalacao As DAORecordset
        Dim VAL_AUX As Double = 0

        Dim gsnpParm As DAORecordset

        FunInssEmpresaSatTerceiros = 0

        glbSQL = "SELECT COALESCE(PcIsencaoFilantropia,0) PcIsencaoFilantropia FROM InstalacaoGFip"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, gsnpParm) Then
            Exit Function
        End If

        ' OrElse keeps the field from being read on an empty recordset. A missing InstalacaoGFip
        ' row therefore lets the calculation go on, and only a 100 percent exemption skips it.
        If gsnpParm.EOF OrElse gsnpParm("PcIsencaoFilantropia").Value <> 100 Then
            'SE CDTOMADOR FOR MAIOR QUE ZERO BUSCA O FPAS DA ENTIDADE EXTERNA
            If parCdTomador > 0 Then
                glbSQL = "SELECT DISTINCT * FROM EntidadeExterna WHERE cdEntidade = " & parCdTomador
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, snpParserTomador) Then
                    Exit Function
                End If
                Dim VAL_AUX2 As Double = snpParserTomador("nrInscricao").Value
                snpParserTomador.Close()
                glbSQL = "SELECT TOP 1 * FROM instalacaoFPAS"
                glbSQL = glbSQL & " where TpAtividade = " & Chr(34) & "N" & Chr(34)
                glbSQL = glbSQL & " AND (nrInscricao = " & VAL_AUX2 & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, snpTomador) Then
                    Exit Function
                End If
                'SE NÃO FOR ENCONTRADO NENHUM FPAS NORMAL COM O FPAS + CNPF
                If snpTomador.EOF Then
                    snpTomador.Close()
                    glbSQL = "SELECT TOP 1 * FROM instalacaoFPAS"
                    glbSQL = glbSQL & " where TpAtividade = " & Chr(34) & "N" & Chr(34)
                    glbSQL = glbSQL & " AND (nrInscricao = 0)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, snpTomador) Then
                        Exit Function
                    End If
                End If
                If snpTomador.EOF Then
                    snpTomador.Close()
                    glbSQL = "Select * From InstalacaoFpas Where TpAtividade = " & Chr(34) & Left(ParTpAtividade, 1) & Chr(34)
                    glbSQL = glbSQL & " and nrInscricao =" & snpInstalacaoGeral("nrInscricao").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, snpTomador) Then
                        Exit Function
                    End If
                End If
            Else
                ' Without a tomador, only the activity's FPAS for the general installation's
                ' nrInscricao is used.
                glbSQL = "Select * From InstalacaoFpas Where TpAtividade = " & Chr(34) & Left(ParTpAtividade, 1) & Chr(34)
                glbSQL = glbSQL & " and nrInscricao =" & snpInstalacaoGeral("nrInscricao").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, snpTomador) Then
                    Exit Function
                End If
            End If


            If Not snpTomador.EOF Then

                ' InStr returns the position of the digit, and any nonzero position counts as
                ' True. Flag "1" assigns the value instead of adding it, which works only because
                ' VAL_AUX is still 0 at this point.
                If InStr(parRetorno, "1") Then
                    VAL_AUX = CDbl(snpTomador("PcContribuicaoEmpresa").Value / 10)
                End If
                If InStr(parRetorno, "2") Then
                    VAL_AUX = VAL_AUX + snpTomador("vlRATReajustado").Value
                End If

                ' The third-party entities' percentage comes from the Terceiro row linked to the
                ' FPAS. When that row is missing, nothing is added.
                If InStr(parRetorno, "3") Then
                    glbSQL = "Select PcContribuinte from Terceiro Where CdTerceiro = " & snpTomador("CdTerceiro").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, snpTerceirosContrib) Then
                        snpTomador.Close()
                        Exit Function
                    End If
                    If Not snpTerceirosContrib.EOF Then
                        VAL_AUX = VAL_AUX + snpTerceirosContrib("PcContribuinte").Value
                    End If
                    snpTerceirosContrib.Close()
                End If

                ' Adds the PcContribuinte of every agreement that ContribuicaoTerceiro marks with
                ' InConvenio "S" for this activity and FPAS inscription. Agreements that have no
                ' Convenio row add nothing.
                If InStr(parRetorno, "4") Then
                    Dim VAL_AUX_CONVENIO As Double = 0
                    '- Verificando se possui convenio
                    glbSQL = "Select * from ContribuicaoTerceiro where TpAtividade = " & Chr(34) & Left(ParTpAtividade, 1) & Chr(34) & " And InConvenio = " & Chr(34) & "S" & Chr(34)
                    glbSQL = glbSQL & " and nrInscricao =" & snpTomador("nrInscricao").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, snpConvenio) Then
                        snpTomador.Close()
                        Exit Function
                    End If
                    While Not snpConvenio.EOF
                        glbSQL = "Select PcContribuinte from Convenio where cdConvenio = " & Val(snpConvenio("CdConvenio").Value)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, snpConvenioTerceiro) Then
                            snpConvenio.Close()
                            snpTomador.Close()
                            Exit Function
                        End If
                        If Not snpConvenioTerceiro.EOF Then
                            VAL_AUX_CONVENIO = VAL_AUX_CONVENIO + snpConvenioTerceiro("PcContribuinte").Value
                        End If
                        snpConvenio.MoveNext()
                    End While
                    snpConvenio.Close()
                    If VAL_AUX_CONVENIO > 0 Then
                        VAL_AUX = VAL_AUX + VAL_AUX_CONVENIO
                        snpConvenioTerceiro.Close()
                    End If
                End If

                'Obtém share da rubrica do funcionario
                If Val(parcdMatricula) > 0 And InStr(parRetorno, "5") <> 0 Then
                    glbSQL = "Select PcSat from Funcionario where cdMatricula = " & Val(parcdMatricula) & " and sqContrato = " & Val(parsqContrato)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirComoSomenteLeituraAdiantado, glbPlataforma, snpPCInstalacao) Then
                        snpTomador.Close()
                        Exit Function
                    End If
                    If Not snpPCInstalacao.EOF Then
                        VAL_AUX = VAL_AUX + snpPCInstalacao("pcSAT").Value
                    End If
                    snpPCInstalacao.Close()
                End If
                FunInssEmpresaSatTerceiros = VAL_AUX

            End If
            snpTomador.Close()
        End If

    End Function

    ''' <summary>
    ''' Walks month by month from the month of PDataInicioPeriodo to the month of PDataFimCalculo
    ''' and counts each month that has at least 15 days in the period. When no month qualifies, the
    ''' result is 1.
    ''' </summary>
    Public Function CalculaMesesTrab(ByVal PDataFimCalculo, ByVal PDataInicioPeriodo, ByVal PDataFimPeriodo) As Double
        Dim VtMeses As Integer
        Dim VtLaco As String
        Dim VtDiaAdm As Integer

        Dim VtDataInicio As String
        Dim VtDataFim As String

        VtMeses = 0
        VtDataInicio = PDataInicioPeriodo
        VtLaco = ""
        ' VtDataFim holds the last day of the month being examined. It is built as the first day
        ' of the month plus one month minus one day, using day-first date strings.
        VtDataFim = DateAdd6("d", -1, DateAdd6("m", 1, "01" + "/" + Format6(PDataInicioPeriodo, "mm/yyyy")))
        Do While True


            ' Only the first month starts on the real start date, and every later month starts on
            ' its day 1. For example, a start on the 20th of a 31-day month gives 31 - 20 + 1 = 12
            ' days, so that month is not counted.
            If VtLaco = "" Then
                VtLaco = VtDataInicio
            Else
                VtLaco = "01/" + Format6(VtDataFim, "mm/yyyy")
            End If

            VtDiaAdm = DateAndTime.Day(DateAdd6("d", -1, DateAdd6("m", 1, "01" + "/" + Format6(VtLaco, "mm/yyyy"))))

            ' Months shorter than 30 days are treated as 30, so a full February gives 30 - 1 + 1 =
            ' 30 days and is counted.
            If VtDiaAdm < 30 Then
                VtDiaAdm = 30
            End If

            ' In the month where PDataFimPeriodo falls, the count runs from day 1 to the end
            ' date's day, even if that is also the first month. For example, an end on the 14th
            ' gives 14 days and is not counted, while an end on the 15th is counted.
            If Format6(PDataFimPeriodo, "yyyy/mm") = Format6(VtDataFim, "yyyy/mm") Then
                VtDiaAdm = Day(PDataFimPeriodo)
                VtLaco = "01/" & Format6(VtLaco, "mm/yyyy")
            End If


            If VtDiaAdm - DateAndTime.Day(CDate(VtLaco)) + 1 > 14 Then
                VtMeses = VtMeses + 1
            End If

            ' Comparing yyyy/mm strings orders months in time. The loop therefore always runs at
            ' least once and stops after the month of PDataFimCalculo.
            If Format6(VtDataFim, "yyyy/mm") >= Format6(PDataFimCalculo, "yyyy/mm") Then
                If VtMeses = 0 Then
                    VtMeses = 1
                End If

                Exit Do

            End If

            VtDataInicio = VtLaco
            ' Only the month of VtDataFim is used from here on, so a day that DateAdd shortens
            ' (for example 31 becoming 28) does not affect the count.
            VtDataFim = DateAdd6("m", 1, VtDataFim)

        Loop

        CalculaMesesTrab = VtMeses
    End Function

End Module
