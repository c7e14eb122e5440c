' Builds one fixed-width type 30 record for the worker row currently in snpFuncionario and hands
' it to GravaMovimento, first writing any pending type 00, 10 and 12 records held in class fields.
' When optTipoSEFIP1 is set and the row carries a previous record, that text is reused, either as
' it is or with fields 16, 17, 20 and 21 replaced by fresh values. Otherwise category and
' competence checks may skip the worker, and the record is built field by field. The 13th-salary
' amounts come from class-level accumulators filled elsewhere. LocPisAnt and LocdtAdmissaoAnt
' carry over between calls, so workers must be processed in sequence for the admission-date
' adjustment to work.
#If Not ISREPORT Then
Imports GARMETIX.eSocialEmpresa.Utils
Imports GARMETIX.eSocialEmpresa.Utils.Arquivos
Imports GARMETIX.eSocialEmpresa.Utils.Extensions
Imports SUControls
Imports SUDialogs
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6
#End If
Partial Public Class clrGeracaoGfip
    Inherits SUControlador

    ''' <summary>
    ''' Fields are appended in layout order, so each branch must append exactly the width of its
    ''' field or every later field shifts. Rows skipped by the filters write nothing. Rows with no
    ''' positive accumulator are kept in LocRegistro30 instead of being written.
    ''' </summary>
    Private Sub GravaRegistro30()
        '*************************************************************************************
        '
        ' Processo  : Gravacao do Registro 30
        '
        ' Parametros: Nenhum
        '
        ' Retorno   : Nenhum
        '
        ' Data      : 24/07/2007
        '
        '************************************************************************************

        Dim locDtPagamento13 As Object = Nothing
        ' Receives the function code found for the worker; the occupation code lookup below tries
        ' it first.
        Dim locFuncao As String = ""
        Dim locMensagem As String = ""
        Dim locInssAuxiliar As Boolean
        ' locValor1 to locValor4 hold freshly computed fields 16, 17, 20 and 21, which are written
        ' over the matching slices of the previous record.
        Dim locValor1 As String = ""
        Dim locValor2 As String = ""
        Dim locValor3 As String = ""
        Dim locValor4 As String = ""
        ' December of the competence year in yyyymm form, so a competence typed as mm/2015 gives
        ' "201512". It is the upper limit in the annual 13th-salary check further down.
        Dim locCompetencia As String = Format6("31/12/" & Format6(mskdtCompetencia.FormattedText, "yyyy"), "yyyymm")

        ' The fim handler covers only the modality block; the On Error Resume Next further down
        ' replaces it for everything after.
        On Error GoTo fim
        ' Modality starts at 9. Both flags set lowers it to 0, and any tpFGTS other than "E" or
        ' "T" then sets it to 1. So with both flags set and tpFGTS "X", the result is 1.
        If optTipoSEFIP1.Value = True Then
            glfCdUltimaModalidade = 9
            glfRegistro30CompetenciaAnterior = snpFuncionario("cdRegistroanterior").Value
            ' A non-blank stored record means this worker's record is taken from that text instead
            ' of being built again.
            If Trim(glfRegistro30CompetenciaAnterior) <> "" Then
                If snpFuncionario("idMatriculaCalculoComplementar").Value And snpFuncionario("IDEXISTEMVERBASBASERETIFICACAO").Value Then
                    glfCdUltimaModalidade = 0
                    If snpFuncionario("tpFGTS").Value <> "E" And snpFuncionario("tpFGTS").Value <> "T" Then
                        glfCdUltimaModalidade = 1
                    End If
                    ' The same function supplies these four fields in the normal path, so a
                    ' replaced field matches what a rebuilt record would contain.
                    locValor1 = funVlCampoRegistro30(16)
                    locValor2 = funVlCampoRegistro30(17)
                    locValor3 = funVlCampoRegistro30(20)
                    locValor4 = funVlCampoRegistro30(21)
                    ' locinGerouBeneficio and locAfastMaternidade are also read later, when the
                    ' harmful-agent field and the 13th-salary employer value are chosen.
                    Call subRecureAgenteNocivoRetificadora(glfRegistro30CompetenciaAnterior, locinGerouBeneficio, snpFuncionario("cdCategoriaTrabalhador").Value, snpFuncionario("cdAgenteNocivo").Value, locAfastMaternidade)
                    ' The Mid$ statement overwrites characters in place at each field's start
                    ' position and width, leaving the total length of the record unchanged.
                    Mid$(glfRegistro30CompetenciaAnterior, Layout30(16).PosIni, Layout30(16).Tamanho) = locValor1
                    Mid$(glfRegistro30CompetenciaAnterior, Layout30(17).PosIni, Layout30(17).Tamanho) = locValor2
                    Mid$(glfRegistro30CompetenciaAnterior, Layout30(20).PosIni, Layout30(20).Tamanho) = locValor3
                    Mid$(glfRegistro30CompetenciaAnterior, Layout30(21).PosIni, Layout30(21).Tamanho) = locValor4
                    locRegistro = glfRegistro30CompetenciaAnterior
                    ' Jumps past building the record but still goes through the accumulator check,
                    ' so the patched record can still be held back when no value is positive.
                    GoTo subFimRegistro30
                Else
                    ' Without both flags the stored record is written unchanged. Jumping straight
                    ' to GravaArquivo skips the accumulator check entirely.
                    glfCdUltimaModalidade = 9
                    locRegistro = glfRegistro30CompetenciaAnterior
                    GoTo GravaArquivo
                End If
            End If
            ' Same modality rules as above, applied to workers that have no stored record.
            If snpFuncionario("idMatriculaCalculoComplementar").Value And snpFuncionario("IDEXISTEMVERBASBASERETIFICACAO").Value Then
                glfCdUltimaModalidade = 0
            End If
            If snpFuncionario("tpFGTS").Value <> "E" And snpFuncionario("tpFGTS").Value <> "T" Then
                glfCdUltimaModalidade = 1
            End If
        End If

        ' From here on, errors are ignored and execution continues with the next statement, so a
        ' missing column or a failed conversion leaves its field unappended.
        On Error Resume Next
        ' Each of these Exit Sub checks leaves before anything is written, and LocRegistro30 and
        ' the header records stay as they were.
        If snpFuncionario("cdCategoriaTrabalhador").Value = 14 _
        Or snpFuncionario("cdCategoriaTrabalhador").Value = 16 Then
            If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/03/2000") Then
                Exit Sub
            End If
        End If
        If snpFuncionario("cdCategoriaTrabalhador").Value = 17 _
        Or snpFuncionario("cdCategoriaTrabalhador").Value = 18 _
        Or snpFuncionario("cdCategoriaTrabalhador").Value = 24 _
        Or snpFuncionario("cdCategoriaTrabalhador").Value = 25 Then
            ' Categories 17, 18, 24 and 25 are reported only when the collection code is exactly
            ' "911".
            If MskCdRecolhimento.Text <> "911" Then
                Exit Sub
            End If
        End If
        ' The empty Then branch means category 6 continues only for competences on or after the
        ' cutoff. Category 7 below follows the same pattern with a later cutoff.
        If snpFuncionario("cdCategoriaTrabalhador").Value = 6 Then
            If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/03/2000") Then
            Else
                Exit Sub
            End If
        End If
        If snpFuncionario("cdCategoriaTrabalhador").Value = 7 Then
            If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/12/2000") Then
            Else
                Exit Sub
            End If
        End If
        ' Record type "30", then the inscription type and a 14-digit company or branch number.
        ' LocTotalizaFilial picks the branch number from the row.
        locRegistro = "30"
        locRegistro = locRegistro & Trim(Str6(locTpInscricao))
        If Not LocTotalizaFilial Then
            locRegistro = locRegistro & Format6(locInscricao, "00000000000000")
        Else
            locRegistro = locRegistro & Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000")
        End If
        'Verifica cnpj do Tomador dos Servicos
        If locGeraTomador = True Then
            ' A tomador with number zero falls back to repeating the company's type and number.
            If snpFuncionario("nrInscricaoTomador").Value > 0 Then
                ' Tomador types above 2 are shifted down by one, so 3 is written as 2 and 4 as 3.
                If snpFuncionario("TpInscricaoTomador").Value > 2 Then
                    locRegistro = locRegistro & Trim(Str6(snpFuncionario("TpInscricaoTomador").Value - 1))
                Else
                    locRegistro = locRegistro & Trim(Str6(snpFuncionario("TpInscricaoTomador").Value))
                End If
                locRegistro = locRegistro & Format6(snpFuncionario("nrInscricaoTomador").Value, "00000000000000")
            Else
                locRegistro = locRegistro & Trim(Str6(locTpInscricao))
                If Not LocTotalizaFilial Then
                    locRegistro = locRegistro & Format6(locInscricao, "00000000000000")
                Else
                    locRegistro = locRegistro & Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000")
                End If
            End If
        Else
            ' Fifteen spaces fill the one-character type plus the 14-digit number when no tomador
            ' is generated.
            locRegistro = locRegistro & String6(15, " ")
        End If
        ' Only the first 11 characters of nrPis are used. LocPisAtu keeps them so the
        ' admission-date logic can compare this worker with the previous one.
        CompletaComBrancos(Mid(snpFuncionario("nrPis").Value, 1, 11), 11)
        LocPisAtu = Mid(snpFuncionario("nrPis").Value, 1, 11)

        ' -----------------------------------------------------------------------------------
        ' Colocar aqui a critica para data de admissao
        ' -----------------------------------------------------------------------------------
        LocMudoudtAdmissao = 0

        ' The admission field uses the FGTS option date when admission is on or after the cutoff
        ' and the option date is valid, and the admission date otherwise. Categories 4 and 7 also
        ' need the competence to reach their own cutoffs, and other categories get eight spaces.
        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
            Case 1, 3, 4, 5, 6, 7, 11, 12, 19, 20, 21
                If IsDate6(snpFuncionario("dtAdmissao").Value) Then
                    If snpFuncionario("cdCategoriaTrabalhador").Value = 4 Then
                        If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/01/1998") Then
                            If snpFuncionario("dtAdmissao").Value >= CDate6("05/10/1988") And IsDate6(snpFuncionario("DtOpcaoFgts").Value) Then
                                ' If the chosen date equals the previous record's date and the PIS
                                ' is the same, the date is pushed one day forward.
                                ' LocMudoudtAdmissao = -1 records this, and the FGTS option field
                                ' is then shifted too. For example, two consecutive contracts of
                                ' one PIS that both resolve to the same day give that day and the
                                ' day after.
                                If CDate6(LocdtAdmissaoAnt) = snpFuncionario("DtOpcaoFgts").Value And LocPisAnt = LocPisAtu Then
                                    locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("DtOpcaoFgts").Value), "ddmmyyyy")
                                    LocMudoudtAdmissao = -1
                                Else
                                    locRegistro = locRegistro & Format6(snpFuncionario("DtOpcaoFgts").Value, "ddmmyyyy")
                                End If
                                ' Remembering the date actually chosen, not the shifted one, is
                                ' what the next worker's comparison uses.
                                LocdtAdmissaoAnt = snpFuncionario("DtOpcaoFgts").Value
                            Else
                                If CDate6(LocdtAdmissaoAnt) = snpFuncionario("dtAdmissao").Value And LocPisAnt = LocPisAtu Then
                                    locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("dtAdmissao").Value), "ddmmyyyy")
                                    LocMudoudtAdmissao = -1
                                Else
                                    locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                                End If
                                LocdtAdmissaoAnt = snpFuncionario("dtAdmissao").Value
                            End If
                        Else
                            locRegistro = locRegistro & String6(8, " ")
                            ' "0" replaces the remembered date whenever the field is left blank,
                            ' so the next worker is not compared with an older date.
                            LocdtAdmissaoAnt = "0"
                        End If
                    ElseIf snpFuncionario("cdCategoriaTrabalhador").Value = 7 Then
                        If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/12/2000") Then
                            '         motivo "último contrato trabalho temporario"
                            If snpFuncionario("dtAdmissao").Value >= CDate6("05/10/1988") And IsDate6(snpFuncionario("DtOpcaoFgts").Value) Then
                                If CDate6(LocdtAdmissaoAnt) = snpFuncionario("DtOpcaoFgts").Value And LocPisAnt = LocPisAtu Then
                                    locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("DtOpcaoFgts").Value), "ddmmyyyy")
                                    LocMudoudtAdmissao = -1
                                Else
                                    locRegistro = locRegistro & Format6(snpFuncionario("DtOpcaoFgts").Value, "ddmmyyyy")
                                End If
                                LocdtAdmissaoAnt = snpFuncionario("DtOpcaoFgts").Value
                            Else
                                If CDate6(LocdtAdmissaoAnt) = snpFuncionario("dtAdmissao").Value And LocPisAnt = LocPisAtu Then
                                    locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("dtAdmissao").Value), "ddmmyyyy")
                                    LocMudoudtAdmissao = -1
                                Else
                                    locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                                End If
                                LocdtAdmissaoAnt = snpFuncionario("dtAdmissao").Value
                            End If
                        Else
                            locRegistro = locRegistro & String6(8, " ")
                            LocdtAdmissaoAnt = "0"
                        End If
                    ElseIf snpFuncionario("dtAdmissao").Value >= CDate6("05/10/1988") And IsDate6(snpFuncionario("DtOpcaoFgts").Value) Then
                        If CDate6(LocdtAdmissaoAnt) = snpFuncionario("DtOpcaoFgts").Value And LocPisAnt = LocPisAtu Then
                            locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("DtOpcaoFgts").Value), "ddmmyyyy")
                            LocMudoudtAdmissao = -1
                        Else
                            locRegistro = locRegistro & Format6(snpFuncionario("DtOpcaoFgts").Value, "ddmmyyyy")
                        End If
                        LocdtAdmissaoAnt = snpFuncionario("DtOpcaoFgts").Value
                    Else
                        If CDate6(LocdtAdmissaoAnt) = snpFuncionario("dtAdmissao").Value And LocPisAnt = LocPisAtu Then
                            locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("dtAdmissao").Value), "ddmmyyyy")
                            LocMudoudtAdmissao = -1
                        Else
                            locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                        End If
                        LocdtAdmissaoAnt = snpFuncionario("dtAdmissao").Value
                    End If
                Else
                    locRegistro = locRegistro & String6(8, " ")
                    LocdtAdmissaoAnt = "0"
                End If
            Case Else
                locRegistro = locRegistro & String6(8, " ")
                LocdtAdmissaoAnt = "0"
        End Select
        ' Updated only after the comparison, so the check above always sees the previous worker's
        ' PIS.
        LocPisAnt = LocPisAtu
        ' Two-digit category, for example 1 becomes "01".
        locRegistro = locRegistro & Format6(snpFuncionario("cdCategoriaTrabalhador").Value, "00")
        locNome = funTiraAcentuacao(snpFuncionario("nmFuncionario").Value)
        ' The name is stripped of accents, cleaned and cut to 60 characters, then padded with
        ' spaces to 70. A 25-character name is followed by 45 spaces.
        locNome = Trim(Left(LimpaDados(locNome, 0), 60))
        locRegistro = locRegistro & Mid$(locNome, 1, 70) & Space$(70 - Len6(Mid$(locNome, 1, 70)))
        ' Listed categories get 11 spaces in the registration field, and all others get
        ' cdMatricula padded to 11.
        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
            Case 6, 13, 14, 15, 16, 17, 18, 22, 23, 24, 25
                locRegistro = locRegistro & String6(11, " ")
            Case Else
                CompletaComBrancos(snpFuncionario("cdMatricula").Value, 11)
        End Select
        ' The work-card block takes twelve characters: seven for the number and five for the
        ' series.
        On Error GoTo TrataErro3
        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
            Case 1, 2, 3, 4, 6, 7
                ' If reading the card number fails, trata_Erro2 fills all twelve characters with
                ' zeros.
                On Error GoTo trata_Erro2

                locString = snpFuncionario("NrCarteiraProf").Value
                ' When the number is longer than 7, a leading character whose Val is 0 keeps the
                ' rightmost 7, and otherwise the leftmost 7 are kept. "00123456789" gives
                ' "3456789", while "1234567890" gives "1234567".
                If Len6(locString) > 7 Then
                    If Val(Left(locString, 1)) = 0 Then
                        locString = Right(locString, 7)
                    Else
                        locString = Left(locString, 7)
                    End If
                End If
                locString = LimpaDados(locString, 2)
                CompletaComZero(locString, 7)

                ' If handling the series fails, trata_Erro3 reads it again and formats it with
                ' "@@@@@" into five characters.
                On Error GoTo trata_Erro3
                locString = snpFuncionario("nrseriecarteiraprof").Value
                locString = LimpaDados(locString, 2)
                CompletaComZero(locString, 5)
                GoTo TrataErro3

' Reached only through the error handler set just above; the normal path jumps past it.
trata_Erro3:
                locString = snpFuncionario("nrseriecarteiraprof").Value
                locString = LimpaDados(locString, 2)
                locRegistro = locRegistro & Format6(locString, "@@@@@")
                GoTo TrataErro3


            Case Else
                locRegistro = locRegistro & String6(12, " ")
        End Select
        GoTo TrataErro3

trata_Erro2:
        locRegistro = locRegistro & String6(12, "0")
TrataErro3:

        On Error Resume Next

        ' Collection code 640 leaves the FGTS option date blank. Otherwise categories 1 and 3 to 7
        ' use it when it is a valid date.
        If Val(MskCdRecolhimento.Text) = 640 Then
            locRegistro = locRegistro & String6(8, " ")
        Else
            If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/01/1967") Then
                Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                    Case 1, 3, 4, 5, 6, 7
                        If IsDate6(snpFuncionario("DtOpcaoFgts").Value) Then
                            ' Adds the same one-day shift given to the admission field, so the two
                            ' dates stay in step for a repeated PIS.
                            If LocMudoudtAdmissao <> 0 Then
                                locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("DtOpcaoFgts").Value), "ddmmyyyy")
                            Else
                                locRegistro = locRegistro & Format6(snpFuncionario("DtOpcaoFgts").Value, "ddmmyyyy")
                            End If
                        Else
                            locRegistro = locRegistro & String6(8, " ")
                        End If
                    Case Else
                        locRegistro = locRegistro & String6(8, " ")
                End Select
            Else
                locRegistro = locRegistro & String6(8, " ")
            End If
        End If

        ' Birth date for the listed categories when valid, and eight spaces otherwise.
        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
            Case 1, 2, 3, 4, 5, 6, 7, 12, 19, 20, 21
                If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/01/1900") Then
                    If IsDate6(snpFuncionario("DtNascimento").Value) Then
                        locRegistro = locRegistro & Format6(snpFuncionario("DtNascimento").Value, "ddmmyyyy")
                    Else
                        locRegistro = locRegistro & String6(8, " ")
                    End If
                Else
                    locRegistro = locRegistro & String6(8, " ")
                End If
            Case Else
                locRegistro = locRegistro & String6(8, " ")
        End Select
        ' For these categories the occupation code is cdCargo itself when idEntidadeExterna is
        ' set, and otherwise comes from BuscaCBOEmpresa. It is zero-padded to five.
        If snpFuncionario("cdCategoriaTrabalhador").Value = 13 Or _
           snpFuncionario("cdCategoriaTrabalhador").Value = 14 Or _
           snpFuncionario("cdCategoriaTrabalhador").Value = 15 Or _
           snpFuncionario("cdCategoriaTrabalhador").Value = 16 Or _
           snpFuncionario("cdCategoriaTrabalhador").Value = 17 Or _
           snpFuncionario("cdCategoriaTrabalhador").Value = 23 Then
            If snpFuncionario("idEntidadeExterna").Value Then
                locString = snpFuncionario("cdCargo").Value
            Else
                locString = BuscaCBOEmpresa(snpFuncionario("cdCargo").Value)
            End If
            CompletaComZero(locString, 5)
        Else
            ' For other categories the order is: a registered function found by matricula and
            ' contract, then cdFuncaoCargo when non-blank and positive, and finally
            ' BuscaCBOEmpresa.
            locFuncao = funFuncionarioPossuiFuncaoCadastrada(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)
            If Trim(locFuncao) <> "" Then
                locString = funFuncionarioFuncao(snpFuncionario("cdCargo").Value, locFuncao)
                CompletaComZero(locString, 5)
            Else
                If Trim(snpFuncionario("cdFuncaoCargo").Value) <> "" And Val(snpFuncionario("cdFuncaoCargo").Value) > 0 Then
                    locString = funFuncionarioFuncao(snpFuncionario("cdCargo").Value, snpFuncionario("cdFuncaoCargo").Value)
                Else
                    locString = BuscaCBOEmpresa(snpFuncionario("cdCargo").Value)
                End If
                CompletaComZero(locString, 5)
            End If
        End If
        locRegistro = locRegistro & funVlCampoRegistro30(16)
        locRegistro = locRegistro & funVlCampoRegistro30(17)

        ' This two-character field is filled with spaces in each branch.
        If chkCompetencia13.Value <> 0 Then
            locRegistro = locRegistro & String6(2, " ")
        Else
            Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                Case 14, 16, 23
                    If CDate6("01/" & mskdtCompetencia.FormattedText) < CDate6("01/03/2000") Then
                        locRegistro = locRegistro & String6(2, " ")
                    Else
                        locRegistro = locRegistro & String6(2, " ")
                    End If
                Case Else
                    locRegistro = locRegistro & String6(2, " ")
            End Select
        End If
        ' Listed categories take the harmful-agent code from funRecuperaAgenteNocivo, and others
        ' get two spaces.
        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
            Case 1, 2, 3, 4, 6, 7, 12, 19, 20, 21, _
                 5, 11, 13, 14, 15, 16, 17, 18, 22, 23, 24, 25

                locRegistro = locRegistro & funRecuperaAgenteNocivo(snpFuncionario("cdAgenteNocivo").Value, locAfastMaternidade, locinGerouBeneficio)

            Case Else
                locRegistro = locRegistro & String6(2, " ")
        End Select
        ' Collection code 327 with agent 5 forces field 20 to fifteen zeros. Otherwise the
        ' computed value is used.
        If Val(MskCdRecolhimento.Text) = 327 And snpFuncionario("cdAgenteNocivo").Value = 5 Then
            locRegistro = locRegistro & String6(15, "0")
        Else
            locRegistro = locRegistro & funVlCampoRegistro30(20)
        End If
        locRegistro = locRegistro & funVlCampoRegistro30(21)
        ' The following fifteen-character field depends on whether the worker has a valid
        ' rescission date.
        If IsDate6(snpFuncionario("dtRescisao").Value) Then
            If Val(MskCdRecolhimento.Text) = 327 Then
                locRegistro = locRegistro & "000000000000000"
            Else
                ' The empty Then branch lets this case skip the zero checks below and go straight
                ' on to the 13th-payment comparison.
                If snpFuncionario("tpCalculo").Value = 2 And Format6(DateAdd6("m", 1, snpFuncionario("dtRescisao").Value), "mm/yyyy") <= Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") And Format6(snpFuncionario("DtPagamento").Value, "mm/yyyy") = Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") And chkCompetencia13.Value = 0 Then
                Else
                    If Format6(DateAdd6("m", 1, snpFuncionario("dtRescisao").Value), "mm/yyyy") = Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") And chkCompetencia13.Value = 0 Then
                        locRegistro = locRegistro & "000000000000000"
                        GoTo FimRegistro30
                    ElseIf CDate6(snpFuncionario("dtRescisao").Value) > CDate6(VB6Support.DateToDouble6(DateAdd6("m", 1, locDtCompetencia)) - 1) And chkCompetencia13.Value = 0 Then
                        locRegistro = locRegistro & "000000000000000"
                        GoTo FimRegistro30
                    End If
                End If
                If chkCompetencia13.Value = 0 Then
                    locDtPagamento13 = BuscaDataPagto13(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)
                    If IsDate6(locDtPagamento13) Then
                        ' When the 13th was paid in the same month as the rescission payment, a
                        ' rescission paid on or after it gives the minimal value "…001". Otherwise
                        ' the movement type decides at trata6. A 13th paid in another month gives
                        ' "…001" straight away. An invalid 13th date also falls through to trata6.
                        If Month(locDtPagamento13) = Month(snpFuncionario("dtPagamentoResc").Value) Then
                            If CDate6(snpFuncionario("dtPagamentoResc").Value) >= CDate6(locDtPagamento13) Then
                                locRegistro = locRegistro & "000000000000001"
                                GoTo FimRegistro30
                            Else
                                GoTo trata6
                            End If
                        Else
                            locRegistro = locRegistro & "000000000000001"
                            GoTo FimRegistro30
                        End If
                    End If
                Else
                    locDtPagamento13 = BuscaDataPagto13(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)
                    ' Clearing every accumulator also changes the final value field and can make
                    ' the check at subFimRegistro30 hold the record back.
                    If CDate6(snpFuncionario("dtPagamentoResc").Value) < CDate6(locDtPagamento13) Then
                        locVlBaseINSSFolha = 0
                        locVlBaseFGTSFolha = 0
                        locVlBaseFgtsDecimo = 0
                        locVlrDescontado20 = 0
                        locVlrDescontado2013o = 0
                        locVlRemuneracaoAfastado = 0
                        locVlBaseInssDecimo = 0
                        locVlremuneracao13 = 0
                    End If
                    If chkVerifica13Anual.Value = vbChecked Then
                        If IsDate6(snpFuncionario("dtPagamentoResc").Value) Then
                            If IsDate6(locDtPagamento13) Then
                                ' The annual check also needs the rescission payment to fall no
                                ' later than December of the competence year, and the 13th payment
                                ' to fall in that December.
                                If CDate6(snpFuncionario("dtPagamentoResc").Value) < CDate6(locDtPagamento13) And Format6(snpFuncionario("dtPagamentoResc").Value, "yyyymm") <= locCompetencia And Format6(locDtPagamento13, "yyyymm") = locCompetencia Then
                                    locVlBaseINSSFolha = 0
                                    locVlBaseFGTSFolha = 0
                                    locVlBaseFgtsDecimo = 0
                                    locVlrDescontado20 = 0
                                    locVlrDescontado2013o = 0
                                    locVlRemuneracaoAfastado = 0
                                    locVlBaseInssDecimo = 0
                                    locVlremuneracao13 = 0
                                End If
                            End If
                        End If
                    End If
                End If

trata6:

                ' Movement types "U3" and "H" give fifteen zeros. Other types choose the value by
                ' category.
                locMensagem = funLeituraTipoMovimentoRescisao(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)
                If locMensagem = "U3" Or locMensagem = "H" Then
                    locRegistro = locRegistro & "000000000000000"
                Else
                    Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                        Case 1, 2, 4, 6, 7
                            ' A zero base becomes the minimal "…001". Otherwise the value is
                            ' written in cents, truncated: 1500.559 becomes 150055, written as
                            ' "000000000150055".
                            If locVlBaseInssDecimo = 0 Then
                                locRegistro = locRegistro & "000000000000001"
                            Else
                                locRegistro = locRegistro & Format6(Fix(locVlBaseInssDecimo * 100), "000000000000000")
                            End If
                        Case 12, 19, 20, 21
                            If locVlBaseInssDecimo = 0 Then
                                ' For these categories a zero base with a rescission in January
                                ' before the 15th stays all zeros, and otherwise becomes "…001".
                                If Format6(snpFuncionario("dtRescisao").Value, "mm") = "01" And Format6(snpFuncionario("dtRescisao").Value, "dd") < 15 Then
                                    locRegistro = locRegistro & Format6(Fix(locVlBaseInssDecimo * 100), "000000000000000")
                                Else
                                    locRegistro = locRegistro & "000000000000001"
                                End If
                            Else
                                locRegistro = locRegistro & Format6(Fix(locVlBaseInssDecimo * 100), "000000000000000")
                            End If
                        Case Else
                            ' Other categories always report zero here, and the accumulator is
                            ' cleared too, which also affects the final field and the check at
                            ' subFimRegistro30.
                            locVlBaseInssDecimo = 0
                            locRegistro = locRegistro & Format6(Fix(locVlBaseInssDecimo * 100), "000000000000000")
                    End Select
                End If
            End If
        Else
            If chkCompetencia13.Value <> 0 Then
                ' In a 13th-salary competence, a worker flagged through locAfastMaternidade with a
                ' positive employer value reports that value in cents instead of the category
                ' rules.
                If chkCompetencia13.Value And locAfastMaternidade And locVlINSSEmpresaDecimo > 0 Then
                    locRegistro = locRegistro & Format$(Fix(locVlINSSEmpresaDecimo * 100), "000000000000000")
                Else
                    Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                        Case 1, 2, 4, 6, 7
                            If locVlBaseInssDecimo = 0 Then
                                locRegistro = locRegistro & "000000000000001"
                            Else
                                locRegistro = locRegistro & Format6(Fix(locVlBaseInssDecimo * 100), "000000000000000")
                            End If
                        Case 12, 19, 20, 21
                            If locVlBaseInssDecimo = 0 Then
                                locRegistro = locRegistro & "000000000000001"
                            Else
                                locRegistro = locRegistro & Format6(Fix(locVlBaseInssDecimo * 100), "000000000000000")
                            End If
                        Case Else
                                locVlBaseInssDecimo = 0
                                locRegistro = locRegistro & Format6(Fix(locVlBaseInssDecimo * 100), "000000000000000")
                    End Select
                End If
            Else
                ' In an ordinary competence without a rescission, the 13th base is reported only
                ' when locVlremuneracao13 is positive.
                If locVlremuneracao13 > 0 Then
                    locRegistro = locRegistro & Format6(Fix(locVlBaseInssDecimo * 100), "000000000000000")
                Else
                    locRegistro = locRegistro & String6(15, "0")
                End If
            End If
        End If

FimRegistro30:

        ' The last value field is filled only for the listed categories, only when the competence
        ' month is 12 and the 13th base is positive. "12/2015" gives Val("12") = 12. All other
        ' cases give fifteen zeros.
        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
            Case 1, 4, 6, 7, 12, 19, 20, 21
                If Val(Mid$(mskdtCompetencia.FormattedText, 1, 2)) <> 12 Then
                    locRegistro = locRegistro & String6(15, "0")
                Else
                    If locVlBaseInssDecimo > 0 Then
                        locRegistro = locRegistro & Format6(Fix(locVlremuneracao13 * 100), "000000000000000")
                    Else
                        locRegistro = locRegistro & String6(15, "0")
                    End If
                End If
            Case Else
                locRegistro = locRegistro & String6(15, "0")
        End Select
        ' Ninety-eight spaces of filler and a closing "*" end the record.
        locRegistro = locRegistro & String6(98, " ")
        locRegistro = locRegistro & "*"

        ' TiraEnter reads and writes its text through glbParametro, so the record is copied there
        ' and read back afterwards.
        glbParametro = locRegistro
        TiraEnter()
        locRegistro = glbParametro
        LocRegistro30 = ""
subFimRegistro30:
        ' True when any accumulator is positive. When none is, the record is not written as a
        ' normal movement and goes to FimGravaRegistro30.
        locInssAuxiliar = locVlBaseINSSFolha > 0 _
        Or locVlBaseFGTSFolha > 0 _
        Or locVlBaseFgtsDecimo > 0 _
        Or locVlrDescontado20 > 0 _
        Or locVlrDescontado2013o > 0 _
        Or locVlRemuneracaoAfastado > 0 _
        Or locVlBaseInssDecimo > 0 _
        Or locVlremuneracao13 > 0 _
        Or locVlDecimoConselheiroCI > 0
        If locInssAuxiliar Then
        Else
            GoTo FimGravaRegistro30
        End If

GravaArquivo:
        ' Pending 00, 10 and 12 records are written just before the first type 30 record that
        ' follows them. They are then cleared so they go out only once, and stay pending when no
        ' record is written.
        If LocRegistro10 <> "" Then
            If LocRegistro00 <> "" Then
                GravaMovimento(0, 0, 0, "", LocRegistro00, 0, 0)
            End If
            If LocRegistro10 <> "" Then
                ' The key for the type 10 and 12 records joins their fields 2 and 3.
                GravaMovimento(10, 0, 0, Mid(LocRegistro10, Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(LocRegistro10, Layout10(3).PosIni, Layout10(3).Tamanho), LocRegistro10, locEmpresas(locY).campo1, 0)
            End If
            If locRegistro12 <> "" Then
                GravaMovimento(12, 0, 0, Mid(locRegistro12, Layout12(2).PosIni, Layout12(2).Tamanho) & Mid(locRegistro12, Layout12(3).PosIni, Layout12(3).Tamanho), locRegistro12, locEmpresas(locY).campo1, 0)
            End If
            LocRegistro00 = ""
            LocRegistro10 = ""
            locRegistro12 = ""
        End If
        ' The key joins fields 2 to 5 of the record, and the modality computed at the top is
        ' passed along.
        GravaMovimento(30, snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, Mid(locRegistro, Layout30(2).PosIni, Layout30(2).Tamanho) & Mid(locRegistro, Layout30(3).PosIni, Layout30(3).Tamanho) & Mid(locRegistro, Layout30(4).PosIni, Layout30(4).Tamanho) & Mid(locRegistro, Layout30(5).PosIni, Layout30(5).Tamanho), locRegistro, locEmpresas(locY).campo1, glfCdUltimaModalidade)

        LocRegistro30 = ""
        Exit Sub

FimGravaRegistro30:
        If optTipoSEFIP1.Value = True Then
            ' With optTipoSEFIP1, a held-back worker still gets a placeholder movement whose
            ' modality is offset by 1000, so modality 1 becomes 1001.
            GravaMovimento(30, snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, Space(1), Space(1), locEmpresas(locY).campo1, 1000 + glfCdUltimaModalidade)
        End If
        ' Keeps the unwritten record in LocRegistro30.
        LocRegistro30 = locRegistro
        Exit Sub
fim:

        ' Shows the translated error, then Resume runs the failing statement again.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume
    End Sub

End Class
