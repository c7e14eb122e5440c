Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Class clrImprimeCheque
	Inherits SULibrary.SUControlador
	
	'Estrutura para armazenar posições de campos

    'AUXILIAR/MUDANÇA DE ORGANOGRAMA

    'auxiliar pesquisa horario

    Public WithEvents cboTipoCheque As SUControls.ISUComboBox

    ''' <summary>
    ''' Steps run in a fixed order. The work table comes first, and if TabelaTempCria fails the sub
    ''' exits before any combo is filled or any selection default is set.
    ''' </summary>
    Public Sub Form_Load()

        Dim intResPeriodo As Short

        Try

            Call ajustaPropriedadesPadrao(Me.Form)

            'Tabela work
            locNomeTabela = "TMP" & Format6(Timer6, "000000")

            ' The table name is "TMP" plus the timer value formatted to six digits, so the name
            ' depends on the moment the form loads.
            If Not TabelaTempCria() Then
                Exit Sub
            End If

            ' Each item's ItemData matches its position (0 nominal, 1 bearer), and nominal is
            ' selected by default.
            Me.cboTipoCheque.AddItem("Cheque nominal")
            Me.cboTipoCheque.AddItemData(0)
            Me.cboTipoCheque.AddItem("Cheque ao portador")
            Me.cboTipoCheque.AddItemData(1)
            Me.cboTipoCheque.ListIndex = 0

            ' Issue filter ItemData values are 0 Pago, 1 A Pagar and 2 Ambos; the form opens on "A
            ' Pagar".
            Me.cboEmissao.AddItem("Pago")
            Me.cboEmissao.AddItemData(0)
            Me.cboEmissao.AddItem("A Pagar")
            Me.cboEmissao.AddItemData(1)
            Me.cboEmissao.AddItem("Ambos")
            Me.cboEmissao.AddItemData(2)
            Me.cboEmissao.ListIndex = 1

            ' Payment modes are numbered 0 to 3 in list order, with 3 meaning all; the form opens
            ' on "Cheque Pagamento".
            Me.cboModoPagamento.AddItem("Crédito Bancário")
            Me.cboModoPagamento.AddItemData(0)
            Me.cboModoPagamento.AddItem("Cheque Pagamento")
            Me.cboModoPagamento.AddItemData(1)
            Me.cboModoPagamento.AddItem("Dinheiro")
            Me.cboModoPagamento.AddItemData(2)
            Me.cboModoPagamento.AddItem("Todos")
            Me.cboModoPagamento.AddItemData(3)
            Me.cboModoPagamento.ListIndex = 1

            ' LimpaForm runs after the combo defaults are set and before the selection defaults
            ' below are applied.
            Call LimpaForm()

            ' Hides the employment-situation option and ticks situations 1 to 4. Form_Unload puts
            ' inMostraSituacaoFuncional back to "S".
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = True

            ' This text is pasted verbatim into the "tpPensao in (...)" clause of
            ' funMontaSQLCadastro, giving "tpPensao in (0,1,2)".
            dadosSelecaoFuncionario.dsLiquido = "0,1,2"

            ' The competence month comes from the selection's end date when one is set, otherwise
            ' from glbDtRef. In the first branch locDataCompetencia takes the mask's formatted
            ' text; in the second it takes glbDtRef as is.
            If dadosSelecaoFuncionario.dtAte <> "" Then
                Me.mskDataCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy")
                locDataCompetencia = Me.mskDataCompetencia.FormattedText
            Else
                locDataCompetencia = glbDtRef
                Me.mskDataCompetencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy")
            End If

            ' intResPeriodo is filled by the loader and then used as the selected index of the
            ' calculation-type combo.
            Call cboTpCalculoCarregarTabela(Me.cboTpCalculo, locTpCalculo, intResPeriodo, False)
            Me.cboTpCalculo.ListIndex = intResPeriodo

            ' The sequence list depends on locTpCalculo and the competence text, so it must be
            ' loaded after the calculation type and the mask.
            Call cboSqCalculoCarregarTabela(Me.cboSqCalculo, locTpCalculo, Me.mskDataCompetencia.Text)

            ' Marks the organogram break as -1 while this form is open; Form_Unload resets it to
            ' 0.
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

        Catch ex As Exception

            ' Any exception in the load steps goes to supTrataErro with the current Err, and the
            ' rest of the load is skipped.
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The selection flags are restored before the error handler is armed, so they are reset even
    ''' if dropping the work table fails.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
        dadosSelecaoFuncionario.inOrganogramaQuebra = 0

        On Error GoTo L0

        Call TabelaTempDestroi()
        Exit Sub

L0:
        ' Any error from TabelaTempDestroi resumes at Exit Sub, so unloading never stops on it.
        Resume Next

    End Sub

    ''' <summary>
    ''' Builds the full statement in glbSQL and returns it. Along the way it sets inIncluiDemitidos
    ''' to "S", fills in a default organogram when it is 0, and sets locMascara, locNivelCabecalho
    ''' and LocTamanhoMascara.
    ''' </summary>
    Private Function funMontaSQLCadastro() As String

        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        ' The header level is the larger of the totalization and page-break levels; for example,
        ' levels 2 and 3 give 3.
        locNivelCabecalho = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        'ABERTURA DE INFORMACOES BASICAS PARA DEFINICAO DOS DADOS DO RELATORIO
        LocTamanhoMascara = 0
        ' The mask length is the length of the lotacao code cut at the header level, and it
        ' becomes the prefix length in ORDER BY. With no header level it stays 0 and no prefix
        ' ordering is added.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If

        'MONTAGEM DO SQL
        glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario,"
        glbSQL = glbSQL & " Lotacao.cdLotacao, Lotacao.cdLocal, Pessoa.NrCpf,sqHabilitacao, Funcionario.dtRescisao, "
        glbSQL = glbSQL & " Liquido.vlParcela, Liquido.inPago, Funcionario.inPagamentoLiquido, Liquido.tpCalculo, "
        glbSQL = glbSQL & " Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido, Liquido.dtPagamento,"
        glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.nrBancoCheque,"
        glbSQL = glbSQL & " Municipio.NmMunicipio, Filial.CdMunicipio as cdCidadeFilial, Filial.CdMunicipio"

        ' When the organogram is above 100, the query adds cdLotacaoQuebra, joins
        ' TMPSELECAOMATRICULAQUEBRA, and links Lotacao through cdLotacaoQuebra instead of
        ' Funcionario.cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & ", cdLotacaoQuebra "
        End If

        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Liquido, Lotacao, Filial, Municipio"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If

        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

        glbSQL = glbSQL & " AND (Funcionario.cdMatricula = Liquido.cdMatricula"
        glbSQL = glbSQL & " AND Funcionario.sqContrato = Liquido.sqContrato)"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            glbSQL = glbSQL & " AND Funcionario.cdLocal = Lotacao.cdLocal"
        End If

        glbSQL = glbSQL & " AND Funcionario.cdFilial = Filial.cdFilial"
        glbSQL = glbSQL & " AND (Filial.cdPais = Municipio.cdPais"
        glbSQL = glbSQL & " AND Filial.cdUF = Municipio.cdUF"
        glbSQL = glbSQL & " AND Filial.CdMunicipio = Municipio.cdMunicipio)"
        ' dsLiquido is concatenated without quoting, so it must already be a comma-separated list
        ' of numbers.
        glbSQL = glbSQL & " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"

        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' The break table is filled here, while the text is being built, so its rows exist
            ' before the returned statement is run.
            Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then

            glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"

            ' Restricts the break-table rows to the current user's cdUsuario and nrUsuario.
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario

        End If

        ' Dates are written as #mm/dd/yyyy# literals, using the competence date captured at load
        ' time.
        glbSQL = glbSQL & " AND Liquido.dtCompetencia = #" & Format6(locDataCompetencia, "mm/dd/yyyy") & "#"

        ' Calculation type 9 also brings in type 1 rows; any other type matches exactly.
        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND  Liquido.tpCalculo in(9,1) "
        Else
            glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & locTpCalculo
        End If

        ' Type 3 skips the sequence filter. For other types, Val reads the leading number of the
        ' combo text, so "2 - ..." gives 2 and text with no number gives 0.
        If locTpCalculo <> 3 Then
            glbSQL = glbSQL & " AND Liquido.sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
        End If

        ' BETWEEN includes both the start and end payment dates typed in the masks.
        glbSQL = glbSQL & " AND Liquido.dtPagamento between #" & Format6(Me.mskDataPagamentoDe.Text, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " AND #" & Format6(Me.mskDataPagamentoAte.Text, "mm/dd/yyyy") & "#"

        ' funSQLSelecao adds the remaining selection criteria after the fixed filters and before
        ' ORDER BY.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        glbSQL = glbSQL & " ORDER BY "

        ' Platform 1 uses left$, 2 uses substring and 3 uses substr. For example, a mask length of
        ' 4 orders by the first 4 characters of cdLotacao. Any other platform value adds no
        ' prefix.
        If locNivelCabecalho > 0 Then
            Select Case glbPlataforma
                Case 1
                    glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & "),  "
                Case 2
                    glbSQL = glbSQL & " substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & "),  "
                Case 3
                    glbSQL = glbSQL & " substr(Lotacao.cdLotacao,1, " & LocTamanhoMascara & "), "
            End Select
        End If

        ' "A" orders by name and then registration; anything else orders by registration and
        ' contract only.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato "
        Else
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
        End If

        funMontaSQLCadastro = glbSQL

    End Function

    ''' <summary>
    ''' The scale code comes from the current snpSelecao row: work scale when the bulletin field is
    ''' 183, rest scale when it is 193. The function returns the daily-hours text, or nothing when
    ''' the scale is missing or a query fails.
    ''' </summary>
    Private Function funProcuraHorario()

        Dim RDO As VBLibrary.DAORecordset
        Dim rdo1 As VBLibrary.DAORecordset
        Dim horario1, horario2 As Short
        Dim x, y As Short
        Dim CDiawork1 As Short
        Dim CDiawork2 As Short
        Dim CDia As Short

        locHorarioDiario = ""
        locHorarioSemanal = ""
        locDescansoSemanal = ""
        locTextoHorarioSemanal = ""

        If TabPosicaoCampo(Me.x).nrCampoBoletim = 183 Then
            glbSQL = "SELECT * FROM Escala WHERE cdEscala = " & snpSelecao.Item("cdEscalaTrabalho").Value
        ElseIf TabPosicaoCampo(Me.x).nrCampoBoletim = 193 Then
            glbSQL = "SELECT * FROM Escala WHERE cdEscala = " & snpSelecao.Item("cdEscalaRepouso").Value
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eForwardOnly, glbPlataforma, RDO) Then
            Exit Function
        End If

        ' With no matching scale, all four hour texts stay empty.
        If RDO.EOF Then
            RDO.Close()
        Else
            ' Only 7-day scales are analysed; any other length yields "Conforme escala" followed
            ' by the work-scale code.
            If RDO.Item("NrDias").Value <> 7 Then
                locHorarioDiario = "Conforme escala " & snpSelecao.Item("cdEscalaTrabalho").Value
                funProcuraHorario = locHorarioDiario
            Else
                horario1 = 0
                CDiawork1 = 0
                horario2 = 0
                CDiawork2 = 0

                ' DsConteudo holds one 33-character block per day. The block's first character is
                ' the day type and the next four are the hour code, so day 1 starts at position 1
                ' with its code at 2 to 5, and day 2 starts at 34 with its code at 35 to 38.
                For x = 1 To 7
                    ' Only days marked C or T are counted, tracking up to two distinct hour codes
                    ' and how many days use each. A third distinct code sets "Conforme escala" and
                    ' jumps to final_x, which only closes RDO, so the rest-day text stays empty.
                    If Mid(RDO.Item("DsConteudo").Value, (x * 33) - 32, 1) = "C" Or Mid(RDO.Item("DsConteudo").Value, (x * 33) - 32, 1) = "T" Then
                        If horario1 = Val(Mid(RDO.Item("DsConteudo").Value, (x * 33) - 31, 4)) Then
                            CDiawork1 = CDiawork1 + 1
                        Else
                            If horario2 = Val(Mid(RDO.Item("DsConteudo").Value, (x * 33) - 31, 4)) Then
                                CDiawork2 = CDiawork2 + 1
                            Else
                                If horario1 = 0 Then
                                    horario1 = Val(Mid(RDO.Item("DsConteudo").Value, (x * 33) - 31, 4))
                                    CDiawork1 = 1
                                ElseIf horario2 = 0 Then
                                    horario2 = Val(Mid(RDO.Item("DsConteudo").Value, (x * 33) - 31, 4))
                                    CDiawork2 = 1
                                Else
                                    locHorarioDiario = "Conforme escala " & snpSelecao.Item("cdEscalaTrabalho").Value
                                    GoTo final_x
                                End If
                            End If
                        End If
                    End If
                Next x

                ' With one hour code, the daily text lists entry, break start, break end and exit,
                ' separated by spaces.
                If horario2 = 0 Then
                    glbSQL = "Select * from Horario where cdHorario = " & horario1

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eForwardOnly, glbPlataforma, rdo1) Then
                        RDO.Close()
                        Exit Function
                    End If

                    locHorarioDiario = Format6(rdo1.Item("HrEntrada").Value, "00:00") & " "
                    locHorarioDiario = locHorarioDiario & Format6(rdo1.Item("HrInicioIntervalo").Value, "00:00") & " "
                    locHorarioDiario = locHorarioDiario & Format6(rdo1.Item("HrFimIntervalo").Value, "00:00") & " "
                    locHorarioDiario = locHorarioDiario & Format6(rdo1.Item("HrSaida").Value, "00:00")
                    rdo1.Close()
                Else
                    ' With two codes and one of them used on a single day, the other code gives
                    ' the daily text and the single-day code gives the weekly exception. For
                    ' example, code A on 5 days and code B on 1 day gives A as daily and B as the
                    ' exception.
                    If CDiawork1 = 1 Or CDiawork2 = 1 Then
                        If CDiawork2 = 1 Then
                            glbSQL = "Select * from Horario where cdHorario = " & horario1
                        Else
                            glbSQL = "Select * from Horario where cdHorario = " & horario2
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eForwardOnly, glbPlataforma, rdo1) Then
                            RDO.Close()
                            Exit Function
                        End If

                        locHorarioDiario = Format6(rdo1.Item("HrEntrada").Value, "00:00") & " "
                        locHorarioDiario = locHorarioDiario & Format6(rdo1.Item("HrInicioIntervalo").Value, "00:00") & " "
                        locHorarioDiario = locHorarioDiario & Format6(rdo1.Item("HrFimIntervalo").Value, "00:00") & " "
                        locHorarioDiario = locHorarioDiario & Format6(rdo1.Item("HrSaida").Value, "00:00")
                        rdo1.Close()

                        If CDiawork1 = 1 Then
                            glbSQL = "Select * from Horario where cdHorario = " & horario1
                        Else
                            glbSQL = "Select * from Horario where cdHorario = " & horario2
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eForwardOnly, glbPlataforma, rdo1) Then
                            RDO.Close()
                            Exit Function
                        End If

                        locHorarioSemanal = Format6(rdo1.Item("HrEntrada").Value, "00:00") & " "
                        locHorarioSemanal = locHorarioSemanal & Format6(rdo1.Item("HrInicioIntervalo").Value, "00:00") & " "
                        locHorarioSemanal = locHorarioSemanal & Format6(rdo1.Item("HrFimIntervalo").Value, "00:00") & " "
                        locHorarioSemanal = locHorarioSemanal & Format6(rdo1.Item("HrSaida").Value, "00:00")

                        ' Finds the first day whose code equals the exception code; that loop
                        ' index x is then mapped to a weekday.
                        For x = 1 To 7
                            If rdo1.Item("cdHorario").Value = Val(Mid(RDO.Item("DsConteudo").Value, (x * 33) - 31, 4)) Then
                                Exit For
                            End If
                        Next x

                        ' The weekday number picks a 7-character slot of the name string, so 2
                        ' takes characters 8 to 14, which is "SEGUNDA".
                        CDia = diasemanaescala(Now, x, 7)
                        locTextoHorarioSemanal = "Horário de " & LTrim(RTrim(Mid$("DOMINGOSEGUNDATERÇA  QUARTA QUINTA SEXTA  SÁBADO ", (CDia * 7) - 6, 7))) & ":"
                        rdo1.Close()
                    Else
                        locHorarioDiario = "Conforme escala " & snpSelecao.Item("cdEscalaTrabalho").Value
                    End If
                End If

                '** Encontrar os dias de repouso
                y = 0
                ' Rest days are the blocks marked R. The first one is named by its weekday; a
                ' second one replaces the text with "Escala" and the work-scale code.
                x = 1
                Do While x <= 7
                    If Mid(RDO.Item("DsConteudo").Value, (x * 33) - 32, 1) = "R" Then
                        If y >= 1 Then
                            locDescansoSemanal = "Escala " & snpSelecao.Item("cdEscalaTrabalho").Value
                            Exit Do
                        Else
                            y = y + 1

                            CDia = diasemanaescala(Now, x, 7)
                            locDescansoSemanal = LTrim(RTrim(Mid$("DOMINGOSEGUNDATERÇA  QUARTA QUINTA SEXTA  SÁBADO ", (CDia * 7) - 6, 7)))
                        End If
                    End If
                    x = x + 1
                Loop

                ' Only this path and the non-7-day path set the return value.
                funProcuraHorario = locHorarioDiario
final_x:
                RDO.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Keeps the last parTamanho characters of a four-character year, for example 2345 with size 2
    ''' gives "45". Sizes outside 1 to 4 return Nothing.
    ''' </summary>
    Private Function funTrataAno(ByVal parAno As Object, ByVal parTamanho As Object) As String

        If parTamanho = 4 Then
            funTrataAno = CStr(parAno)
        ElseIf parTamanho = 3 Then
            funTrataAno = Mid(CStr(parAno), 2, 3)
        ElseIf parTamanho = 2 Then
            funTrataAno = Mid(CStr(parAno), 3, 2)
        ElseIf parTamanho = 1 Then
            funTrataAno = Mid(CStr(parAno), 4, 1)
        End If

    End Function

    ''' <summary>
    ''' Maps month numbers 1 to 12 to Portuguese month names; any other value returns Nothing.
    ''' </summary>
    Private Function funTrataMes(ByVal parMes As Object) As String

        If parMes = 1 Then
            funTrataMes = "Janeiro"
        ElseIf parMes = 2 Then
            funTrataMes = "Fevereiro"
        ElseIf parMes = 3 Then
            funTrataMes = "Março"
        ElseIf parMes = 4 Then
            funTrataMes = "Abril"
        ElseIf parMes = 5 Then
            funTrataMes = "Maio"
        ElseIf parMes = 6 Then
            funTrataMes = "Junho"
        ElseIf parMes = 7 Then
            funTrataMes = "Julho"
        ElseIf parMes = 8 Then
            funTrataMes = "Agosto"
        ElseIf parMes = 9 Then
            funTrataMes = "Setembro"
        ElseIf parMes = 10 Then
            funTrataMes = "Outubro"
        ElseIf parMes = 11 Then
            funTrataMes = "Novembro"
        ElseIf parMes = 12 Then
            funTrataMes = "Dezembro"
        End If

    End Function

End Class
