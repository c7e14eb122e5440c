' Handles leaving the report-code field of the payslip print screen. It reads one layout header
' from ContrachequeRelatorio, rejects the code if the type is unknown, a limit is exceeded or the
' row is missing, and then loads that report's field positions from ContrachequeRelatorioCampo
' into the front and back position arrays. In front-and-back mode, repeated fields are expanded
' into one entry per repetition. It also works out the flags, recess, indicator list,
' specific-verba lists and message priority list. All of these land in class-level fields and
' arrays that are reset here first, so this handler must finish before anything reads them.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls
Imports GP.DAO
Imports GP.Extensoes


Partial Public Class clrImprimeContracheque
    Inherits SUControlador

    ''' <summary>
    ''' Each failure path shows a message or returns focus and exits early, so the class fields are
    ''' only fully rebuilt when every check passes. A successful run ends by disabling the code
    ''' field, so a second load cannot overwrite the arrays.
    ''' </summary>
    Public Sub mskcdRelatorio_Leave()

        ' Holds only the single header row for the chosen report; the field rows use the
        ' class-level recordset snpPosicaoCampo instead.
        Dim sn As VBLibrary.DAORecordset = Nothing
        ' Collects every range violation found below so that a single warning covers them all,
        ' however many limits were exceeded.
        Dim locFlagLay As Boolean

        Dim i As Short

        ' Taken once before the field loop and used to choose, for every row, between the
        ' single-array load and the front/back split with repetition expansion.
        Dim locVersoTotal As Boolean
        ' Short is wide enough because the earlier caps bound the product: at most 5 * (250 + 25)
        ' = 1375.
        Dim locTamanhoLinha As Short

        Try

            'Verifica se o controle esta escondido
            If supValidaCampo(mskCdRelatorio) = False Then Exit Sub

            'Verifica se o controle foi preenchido
            If supCampoPreenchido(mskCdRelatorio) = False Then
                ' An empty field sends focus back and blanks the description, so no stale report
                ' name stays on screen.
                supVoltaCampo(mskCdRelatorio)
                mskCdRelatorio.Description = ""
                Exit Sub
            End If

            ' Must be known before the field rows are read, because it decides how nrLinha is
            ' scaled and whether repetitions are expanded.
            locVersoTotal = VerificaSeTemVerso()

            locFlagLay = False
            If txtDescricaoFormadoras.Visible = True Then
                txtDescricaoFormadoras.Visible = True
            End If

            ' The image path and both message flags start cleared; the flags become True only when
            ' the loop below meets the matching field codes.
            loccaminhoFigura = ""
            locInMensagem = 0
            locInMensagemEspecifica = 0


            ' Val reads the leading number of the typed text, so "12a" becomes 12 and text that is
            ' not numeric becomes 0. CLng then places a pure number into the SQL string.
            glbSQL = "SELECT * FROM ContrachequeRelatorio " &
                        "WHERE cdRelatorio = " & CLng(Val(mskCdRelatorio.Text))

            Debug.Print(glbSQL)

            '*********** abertura das tabelas que serão utilizadas

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, sn) Then _
                Exit Sub

            ' No row means the code is not registered, which is handled in the Else branch at the
            ' end of this block.
            If Not sn.EOF Then

                mskCdRelatorio.Description = sn("nmRelatorio").Value
                locNrLinhaCcheque = sn("nrLinhaRelatorio").Value
                locnrColunaCcheque = sn("nrColunaRelatorio").Value
                locnrOcorrenciaCcheque = sn("nrOcorrenciaRelatorio").Value
                ' Nullable layout columns fall back to fixed defaults: 2 for nrCCVertical, 0 for
                ' the spacing and start-line columns, 1 for nrVias, 6 for cdTipoImpressao and 0
                ' for both message codes.
                locnrCCVertical = IIf(IsNull(sn("nrCCVertical").Value), 2, sn("nrCCVertical").Value)
                locnrLinhaEntreCcheque = sn("nrLinhaEntreRelatorio").Value
                locnrLinhaEntreCchequeVerso = IIf(IsNull(sn("nrLinhaEntreRelatorioVerso").Value), 0, sn("nrLinhaEntreRelatorioVerso").Value)
                locnrColunaEntreCcheque = sn("nrColunaEntreRelatorio").Value
                LocNrVias = IIf(IsNull(sn("nrVias").Value), 1, sn("nrVias").Value)
                ' The flag is inverted. When inViaAbaixo is true the inner If gives 0, so
                ' LocinCopiaLado is False; when it is false the result is 1, which gives True.
                LocinCopiaLado = CBool(If(CBool(sn("inViaAbaixo").Value), 0, 1))
                locTipoImpressao = IIf(IsNull(sn("cdTipoImpressao").Value), 6, sn("cdTipoImpressao").Value)
                locnrMensagemGeral = IIf(IsNull(sn("cdMensagemGeral").Value), 0, sn("cdMensagemGeral").Value)
                locnrMensagemAniversario = IIf(IsNull(sn("cdMensagemAniversario").Value), 0, sn("cdMensagemAniversario").Value)
                locnrLinhaInicioFrente = IIf(IsNull(sn("nrLinhaInicioFrente").Value), 0, sn("nrLinhaInicioFrente").Value)
                locnrLinhaInicioVerso = IIf(IsNull(sn("nrLinhaInicioVerso").Value), 0, sn("nrLinhaInicioVerso").Value)
                locInverteVerso = IIf(IsNull(sn("inInverteVerso").Value), 0, sn("inInverteVerso").Value)
                LocNrVias = IIf(IsNull(sn("nrVias").Value), 1, sn("nrVias").Value)

                ' locMensagemCCWeb is 1 only when intranet logon is not used. The same check later
                ' decides whether SenhaContraCheque is added to the message list.
                If UtilizaLogonIntranet() = False Then
                    locMensagemCCWeb = 1
                Else
                    locMensagemCCWeb = 0
                End If

                ' Only the types P, S, L, 3 and 4 are accepted. Any other value clears the code
                ' and refocuses it before any layout limit is checked.
                If sn("idTipoContracheque").Value <> "P" And sn("idTipoContracheque").Value <> "S" And sn("idTipoContracheque").Value <> "L" And sn("idTipoContracheque").Value <> "3" And sn("idTipoContracheque").Value <> "4" Then
                    supSMsgBox("Parametrização do Contracheque inválida, verificar o tipo de contracheque na Parametrização de Contracheque.", vbExclamation)
                    mskCdRelatorio.Clear()
                    supVoltaCampo(mskCdRelatorio)
                    Exit Sub
                End If

                ' A null type defaults to "S". The type is used later to show or hide msknrTeste
                ' and to choose the tooltip.
                locTipoContraCheque = IIf(IsNull(sn("idTipoContracheque").Value), "S", sn("idTipoContracheque").Value)
                loccaminhoFigura = IIf(IsNull(sn("dsCaminhoFigura").Value), "", sn("dsCaminhoFigura").Value)

                '**************************** PONTO DE CONTROLE *****************************
                '******** Valida os dados parametrizados da tela, caso haja algum erro *****
                '********* mostra a mensagem de erro e retorna a tela para edição **********

                '**************************** VALIDAÇÃO: NRLINHA ***************
                If locNrLinhaCcheque > 70 Then
                    locFlagLay = True
                End If

                '**************************** VALIDAÇÃO: NRCOLUNA ***************
                If locnrColunaCcheque > 250 Then
                    locFlagLay = True
                End If

                '**************************** VALIDAÇÃO: NRCOLUNAENTRECCHEQUE ***************
                If locnrColunaEntreCcheque > 25 Then
                    locFlagLay = True
                End If

                '**************************** VALIDAÇÃO: NRCOLUNA X NROCORRENCIA ***********
                If locnrOcorrenciaCcheque > 5 Then
                    locFlagLay = True
                End If

                '**************************** VALIDAÇÃO: NRCCVERTICAL ***********
                If locnrCCVertical > 5 Then
                    locFlagLay = True
                End If

                '**************************** VALIDAÇÃO: NRLINHA DAS ENTRELINHAS ***************
                'Tratamento para entrelinha
                If locnrLinhaEntreCcheque > 10 Then
                    locFlagLay = True
                End If
                If locnrLinhaEntreCchequeVerso > 10 Then
                    locFlagLay = True
                End If
                If locnrLinhaInicioFrente > 10 Then
                    locFlagLay = True
                End If
                If locnrLinhaInicioVerso > 10 Then
                    locFlagLay = True
                End If

                '**************************** ENVIA MENSAGEM DE ALERTA *********************
                If locFlagLay Then
                    supSMsgBox("Parametrização do contracheque inválida, verifique os números parametrizados na aba Parametrização.", vbExclamation)
                    mskCdRelatorio.Clear()
                    supVoltaCampo(mskCdRelatorio)
                    Exit Sub
                End If

                '**************************** VALIDAÇÃO: TAMANHO TOTAL (COLUNA X OCORRENCIA)
                locTamanhoLinha = locnrOcorrenciaCcheque * (locnrColunaCcheque + locnrColunaEntreCcheque)
                ' The warning text, including the worked formula with the actual values, is built
                ' in glbSQL before the check. glbSQL is overwritten by the next query, so the text
                ' only matters when the limit is exceeded.
                glbSQL = "O tamanho da linha não pode ser maior que 1000. Verifique a parametrização." & vbCr & vbCr
                glbSQL = glbSQL + "Nro. de Contracheques na Horizontal * (Número de Caracteres + Colunas entre Contracheques)" & vbCr & vbCr
                glbSQL = glbSQL & locnrOcorrenciaCcheque & " * ( " & locnrColunaCcheque & " + " & locnrColunaEntreCcheque & " )" & " = " & locTamanhoLinha

                If locTamanhoLinha > 1000 Then
                    supSMsgBox(glbSQL, vbExclamation)
                    mskCdRelatorio.Clear()
                    supVoltaCampo(mskCdRelatorio)
                    Exit Sub
                End If

            Else

                ' An unknown code is cleared and refocused the same way as an invalid layout.
                supSMsgBox("Código do Contracheque não cadastrado.", vbExclamation)
                mskCdRelatorio.Clear()
                supVoltaCampo(mskCdRelatorio)
                Exit Sub

            End If

            ' Reached only after every header check passed; every rejection above leaves through
            ' Exit Sub before this line.
            sn.Close()

            ' Each array restarts with just index 0, which stays unused. Entries are appended from
            ' index 1, and every later loop runs from 1 to UBound.
            ReDim TabPosicaoCampoFrente(0)
            ReDim TabPosicaoCampoFrenteAux(0)
            ReDim TabPosicaoCampoVerso(0)
            ReDim TabPosicaoCampoVersoAux(0)

            ReDim LocIndicadores(0)

            LocUsaEndereco = 0
            LocTemRepet = 0
            LocRecuo = 0
            LocNrSeqPorLotacao = False

            ' A value of 0 means no repeated field has been seen on that side yet; the minimum
            ' updates below rely on this.
            loc_Maior_RepeticaoFrente = 0
            loc_Maior_RepeticaoVerso = 0

            loc_Menor_RepeticaoFrente = 0
            loc_Menor_RepeticaoVerso = 0

            ' One slot per cdTipoVerba value from 0 to 7. The loop uses these values directly as
            ' indexes, so a type outside 0..7 would go past the array.
            For i = 0 To 7
                locMenorOcorrenciaFrente(i) = 0
                locMenorOcorrenciaVerso(i) = 0
            Next

            '******* SELECIONAR OS DADOS CONFORME OS PARAMETROS PRE-DEFINIDOS ********'
            glbSQL = "SELECT ContrachequeRelatorioCampo.*, "
            glbSQL = glbSQL + "CampoBaseDados.nmCampo, CampoBaseDados.tpCampo, "
            glbSQL = glbSQL + "CampoBaseDados.cdChaveEstrangeira, "
            glbSQL = glbSQL + "CampoBaseDados.dsCamposSql, "
            glbSQL = glbSQL + "CampoBaseDados.dsArgumento "
            ' A LEFT JOIN keeps report fields that have no CampoBaseDados entry; their nmCampo,
            ' tpCampo and related columns come back null and are defaulted below.
            glbSQL = glbSQL + "FROM ContrachequeRelatorioCampo LEFT JOIN CampoBaseDados "
            glbSQL = glbSQL + "ON ContrachequeRelatorioCampo.nrCampoBoletim = "
            glbSQL = glbSQL + "CampoBaseDados.cdCampo "
            glbSQL = glbSQL & " WHERE ContrachequeRelatorioCampo.cdRelatorio = " & CLng(Val(mskCdRelatorio.Text))
            ' The sort puts rows of the same cdTipoRegistro together and leaves each array filled
            ' in line-then-column order.
            glbSQL = glbSQL & " ORDER BY ContrachequeRelatorioCampo.cdTipoRegistro, ContrachequeRelatorioCampo.nrLinha, ContrachequeRelatorioCampo.nrColuna"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpPosicaoCampo) Then _
                Exit Sub

            ' With no fields there is nothing to print. Focus returns to the code, but unlike the
            ' header failures the code is not cleared.
            If snpPosicaoCampo.EOF = True Then
                snpPosicaoCampo.Close()
                supSMsgBox("Relatório não possui campos definidos para impressão.", vbExclamation)
                supVoltaCampo(mskCdRelatorio)
                Exit Sub
            End If

            Do While Not snpPosicaoCampo.EOF

                ' Any field coded 112 to 116 makes the report use address data, and code 9031
                ' turns on sequencing by lotação. These flags are set in both the front-only and
                ' front/back modes.
                Select Case snpPosicaoCampo("nrCampoBoletim").Value
                    Case 112, 113, 114, 115, 116
                        LocUsaEndereco = True
                    Case 9031 'sequenciar expedientes por lotacao
                        LocNrSeqPorLotacao = True
                End Select

                ' Without a back side every row goes to the front array. nrLinha is kept as
                ' stored, repetitions are not expanded, and nrOcorrencia is always 1.
                If Not locVersoTotal Then
                    '***** carrega os campos do relatório na matriz *****'
                    ReDim Preserve TabPosicaoCampoFrente(0 To UBound6(TabPosicaoCampoFrente, 1) + 1)
                    ' The auxiliary array is resized from the front array after that array has
                    ' grown, so the index just filled in the front array always exists in it. It
                    ' holds only a copy of nrColuna.
                    ReDim Preserve TabPosicaoCampoFrenteAux(0 To UBound6(TabPosicaoCampoFrente, 1) + 1)
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrLinha = snpPosicaoCampo("nrLinha").Value
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                    TabPosicaoCampoFrenteAux(UBound6(TabPosicaoCampoFrente, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value
                    ' Codes below 9000 take their identification from the catalog nmCampo. Codes
                    ' from 9000 up, such as 9007 and 9031, get an empty identification.
                    If snpPosicaoCampo("nrCampoBoletim").Value < 9000 Then
                        TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsIdentificacaoCampo = snpPosicaoCampo("nmCampo").Value
                    Else
                        TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsIdentificacaoCampo = ""
                    End If
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nmTabela = IIf(IsNull(snpPosicaoCampo("nmTabela").Value), "", snpPosicaoCampo("nmTabela").Value)
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value
                    'Atribui o tipo do campo a variável.
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).tpCampo = IIf(IsNull(snpPosicaoCampo("tpCampo").Value), "A", snpPosicaoCampo("tpCampo").Value)
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrChaveEstrangeira = IIf(IsNull(snpPosicaoCampo("cdChaveEstrangeira").Value), 0, snpPosicaoCampo("cdChaveEstrangeira").Value)
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsCamposSql = IIf(IsNull(snpPosicaoCampo("dsCamposSql").Value), "", snpPosicaoCampo("dsCamposSql").Value)
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsArgumento = IIf(IsNull(snpPosicaoCampo("dsArgumento").Value), "", snpPosicaoCampo("dsArgumento").Value)
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrRepeticoes = IIf(IsNull(snpPosicaoCampo("nrRepeticoes").Value), 0, snpPosicaoCampo("nrRepeticoes").Value)
                    ' In this mode each field appears once, so its occurrence number is always 1.
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrOcorrencia = 1
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).cdVerbaEspecifica = IIf(IsNull(snpPosicaoCampo("cdVerba").Value), 0, snpPosicaoCampo("cdVerba").Value)
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsCaracterInutil = IIf(IsNull(snpPosicaoCampo("dsCaracterInutilizacao").Value), "", snpPosicaoCampo("dsCaracterInutilizacao").Value)
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).idUltimoCcheque = IIf(IsNull(snpPosicaoCampo("idImpressao").Value), "", snpPosicaoCampo("idImpressao").Value)
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).cdTipoVerba = IIf(IsNull(snpPosicaoCampo("cdTipoVerba").Value), 0, snpPosicaoCampo("cdTipoVerba").Value)
                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsNiveisFaixaSalarial = IIf(IsNull(snpPosicaoCampo("dsNiveisFaixaSalarial").Value), "", snpPosicaoCampo("dsNiveisFaixaSalarial").Value)

                Else
                    ' Only cdTipoRegistro 1 goes to the front; every other value is loaded into
                    ' the back arrays.
                    If snpPosicaoCampo("cdTipoRegistro").Value = 1 Then
                        'PARA IMPRIMIR FRENTE DO CONTRACHEQUE
                        If snpPosicaoCampo("nrRepeticoes").Value > 0 Then

                            ' Tracks the largest repetition count on the front, taken only from
                            ' fields with nrRepeticoes above 0.
                            If snpPosicaoCampo("nrRepeticoes").Value > loc_Maior_RepeticaoFrente Then loc_Maior_RepeticaoFrente = snpPosicaoCampo("nrRepeticoes").Value

                            ' The smallest positive repetition count is kept by treating 0 as not
                            ' set yet. For example, counts 5, 3 and 4 leave 3.
                            If loc_Menor_RepeticaoFrente = 0 Then
                                loc_Menor_RepeticaoFrente = snpPosicaoCampo("nrRepeticoes").Value
                            ElseIf snpPosicaoCampo("nrRepeticoes").Value < loc_Menor_RepeticaoFrente Then
                                loc_Menor_RepeticaoFrente = snpPosicaoCampo("nrRepeticoes").Value
                            End If

                            ' The same minimum is kept separately for each cdTipoVerba, which is
                            ' converted with CInt and used as the slot index.
                            If locMenorOcorrenciaFrente(CInt(snpPosicaoCampo("cdTipoVerba").Value)) = 0 Then
                                locMenorOcorrenciaFrente(CInt(snpPosicaoCampo("cdTipoVerba").Value)) = snpPosicaoCampo("nrRepeticoes").Value
                            ElseIf snpPosicaoCampo("nrRepeticoes").Value < locMenorOcorrenciaFrente(CInt(snpPosicaoCampo("cdTipoVerba").Value)) Then
                                locMenorOcorrenciaFrente(CInt(snpPosicaoCampo("cdTipoVerba").Value)) = snpPosicaoCampo("nrRepeticoes").Value
                            End If

                        End If
                        ' A field without repetitions becomes a single entry, and its stored line
                        ' value is scaled by 225.
                        If snpPosicaoCampo("nrRepeticoes").Value = 0 Then

                            '***** carrega os campos do relatório na matriz *****'
                            ReDim Preserve TabPosicaoCampoFrente(0 To UBound6(TabPosicaoCampoFrente, 1) + 1)
                            ReDim Preserve TabPosicaoCampoFrenteAux(0 To UBound6(TabPosicaoCampoFrente, 1) + 1)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrLinha = snpPosicaoCampo("nrLinha").Value / 225
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                            TabPosicaoCampoFrenteAux(UBound6(TabPosicaoCampoFrente, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value
                            If snpPosicaoCampo("nrCampoBoletim").Value < 9000 Then
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsIdentificacaoCampo = snpPosicaoCampo("nmCampo").Value
                            Else
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsIdentificacaoCampo = ""
                            End If
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nmTabela = IIf(IsNull(snpPosicaoCampo("nmTabela").Value), "", snpPosicaoCampo("nmTabela").Value)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value
                            'Atribui o tipo do campo a variável.
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).tpCampo = IIf(IsNull(snpPosicaoCampo("tpCampo").Value), "A", snpPosicaoCampo("tpCampo").Value)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrChaveEstrangeira = IIf(IsNull(snpPosicaoCampo("cdChaveEstrangeira").Value), 0, snpPosicaoCampo("cdChaveEstrangeira").Value)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsCamposSql = IIf(IsNull(snpPosicaoCampo("dsCamposSql").Value), "", snpPosicaoCampo("dsCamposSql").Value)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsArgumento = IIf(IsNull(snpPosicaoCampo("dsArgumento").Value), "", snpPosicaoCampo("dsArgumento").Value)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrRepeticoes = IIf(IsNull(snpPosicaoCampo("nrRepeticoes").Value), 0, snpPosicaoCampo("nrRepeticoes").Value)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrOcorrencia = 1
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).cdVerbaEspecifica = IIf(IsNull(snpPosicaoCampo("cdVerba").Value), 0, snpPosicaoCampo("cdVerba").Value)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsCaracterInutil = IIf(IsNull(snpPosicaoCampo("dsCaracterInutilizacao").Value), "", snpPosicaoCampo("dsCaracterInutilizacao").Value)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).idUltimoCcheque = IIf(IsNull(snpPosicaoCampo("idImpressao").Value), "", snpPosicaoCampo("idImpressao").Value)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).cdTipoVerba = IIf(IsNull(snpPosicaoCampo("cdTipoVerba").Value), 0, snpPosicaoCampo("cdTipoVerba").Value)
                            TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsNiveisFaixaSalarial = IIf(IsNull(snpPosicaoCampo("dsNiveisFaixaSalarial").Value), "", snpPosicaoCampo("dsNiveisFaixaSalarial").Value)

                        Else
                            For x = 1 To snpPosicaoCampo("nrRepeticoes").Value
                                ReDim Preserve TabPosicaoCampoFrente(0 To UBound6(TabPosicaoCampoFrente, 1) + 1)
                                ReDim Preserve TabPosicaoCampoFrenteAux(0 To UBound6(TabPosicaoCampoFrente, 1) + 1)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                                ' (x - 1) moves each copy one line below the previous one,
                                ' starting from the scaled base line.
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrLinha = (snpPosicaoCampo("nrLinha").Value / 225) + (x - 1)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                                TabPosicaoCampoFrenteAux(UBound6(TabPosicaoCampoFrente, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value
                                If snpPosicaoCampo("nrCampoBoletim").Value < 9000 Then
                                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsIdentificacaoCampo = snpPosicaoCampo("nmCampo").Value
                                Else
                                    TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsIdentificacaoCampo = ""
                                End If
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nmTabela = IIf(IsNull(snpPosicaoCampo("nmTabela").Value), "", snpPosicaoCampo("nmTabela").Value)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value
                                'Atribui o tipo do campo a variável.
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).tpCampo = IIf(IsNull(snpPosicaoCampo("tpCampo").Value), "A", snpPosicaoCampo("tpCampo").Value)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrChaveEstrangeira = IIf(IsNull(snpPosicaoCampo("cdChaveEstrangeira").Value), 0, snpPosicaoCampo("cdChaveEstrangeira").Value)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsCamposSql = IIf(IsNull(snpPosicaoCampo("dsCamposSql").Value), "", snpPosicaoCampo("dsCamposSql").Value)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsArgumento = IIf(IsNull(snpPosicaoCampo("dsArgumento").Value), "", snpPosicaoCampo("dsArgumento").Value)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrRepeticoes = IIf(IsNull(snpPosicaoCampo("nrRepeticoes").Value), 0, snpPosicaoCampo("nrRepeticoes").Value)
                                ' Each copy records its own position 1..n in the repeated block,
                                ' while nrRepeticoes keeps the total count.
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).nrOcorrencia = x
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).cdVerbaEspecifica = IIf(IsNull(snpPosicaoCampo("cdVerba").Value), 0, snpPosicaoCampo("cdVerba").Value)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsCaracterInutil = IIf(IsNull(snpPosicaoCampo("dsCaracterInutilizacao").Value), "", snpPosicaoCampo("dsCaracterInutilizacao").Value)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).idUltimoCcheque = IIf(IsNull(snpPosicaoCampo("idImpressao").Value), "", snpPosicaoCampo("idImpressao").Value)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).cdTipoVerba = IIf(IsNull(snpPosicaoCampo("cdTipoVerba").Value), 0, snpPosicaoCampo("cdTipoVerba").Value)
                                TabPosicaoCampoFrente(UBound6(TabPosicaoCampoFrente, 1)).dsNiveisFaixaSalarial = IIf(IsNull(snpPosicaoCampo("dsNiveisFaixaSalarial").Value), "", snpPosicaoCampo("dsNiveisFaixaSalarial").Value)

                            Next x
                        End If
                    Else
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'PARA IMPRIMIR VERSO DO CONTRACHEQUE
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        If snpPosicaoCampo("nrRepeticoes").Value > 0 Then

                            ' The back side keeps its own largest and smallest repetition counts,
                            ' updated with the same rules as the front.
                            If snpPosicaoCampo("nrRepeticoes").Value > loc_Maior_RepeticaoVerso Then loc_Maior_RepeticaoVerso = snpPosicaoCampo("nrRepeticoes").Value
                            If loc_Menor_RepeticaoVerso = 0 Then
                                loc_Menor_RepeticaoVerso = snpPosicaoCampo("nrRepeticoes").Value
                            ElseIf snpPosicaoCampo("nrRepeticoes").Value < loc_Menor_RepeticaoVerso Then
                                loc_Menor_RepeticaoVerso = snpPosicaoCampo("nrRepeticoes").Value
                            End If

                            ' Per-verba-type minimum for the back side, using cdTipoVerba as the
                            ' index into the 0..7 slots.
                            If locMenorOcorrenciaVerso(CInt(snpPosicaoCampo("cdTipoVerba").Value)) = 0 Then
                                locMenorOcorrenciaVerso(CInt(snpPosicaoCampo("cdTipoVerba").Value)) = snpPosicaoCampo("nrRepeticoes").Value
                            ElseIf snpPosicaoCampo("nrRepeticoes").Value < locMenorOcorrenciaVerso(CInt(snpPosicaoCampo("cdTipoVerba").Value)) Then
                                locMenorOcorrenciaVerso(CInt(snpPosicaoCampo("cdTipoVerba").Value)) = snpPosicaoCampo("nrRepeticoes").Value
                            End If

                        End If


                        ' A back-side field without repetitions becomes a single entry, with its
                        ' line scaled by 225 as on the front.
                        If snpPosicaoCampo("nrRepeticoes").Value = 0 Then
                            '***** carrega os campos do relatório na matriz *****'
                            ReDim Preserve TabPosicaoCampoVerso(0 To UBound6(TabPosicaoCampoVerso, 1) + 1)
                            ReDim Preserve TabPosicaoCampoVersoAux(0 To UBound6(TabPosicaoCampoVerso, 1) + 1)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrLinha = snpPosicaoCampo("nrLinha").Value / 225
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                            TabPosicaoCampoVersoAux(UBound6(TabPosicaoCampoVerso, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value
                            If snpPosicaoCampo("nrCampoBoletim").Value < 9000 Then
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsIdentificacaoCampo = snpPosicaoCampo("nmCampo").Value
                            Else
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsIdentificacaoCampo = ""
                            End If
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nmTabela = IIf(IsNull(snpPosicaoCampo("nmTabela").Value), "", snpPosicaoCampo("nmTabela").Value)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value
                            'Atribui o tipo do campo a variável.
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).tpCampo = IIf(IsNull(snpPosicaoCampo("tpCampo").Value), "A", snpPosicaoCampo("tpCampo").Value)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrChaveEstrangeira = IIf(IsNull(snpPosicaoCampo("cdChaveEstrangeira").Value), 0, snpPosicaoCampo("cdChaveEstrangeira").Value)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsCamposSql = IIf(IsNull(snpPosicaoCampo("dsCamposSql").Value), "", snpPosicaoCampo("dsCamposSql").Value)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsArgumento = IIf(IsNull(snpPosicaoCampo("dsArgumento").Value), "", snpPosicaoCampo("dsArgumento").Value)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrRepeticoes = IIf(IsNull(snpPosicaoCampo("nrRepeticoes").Value), 0, snpPosicaoCampo("nrRepeticoes").Value)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrOcorrencia = 1
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).cdVerbaEspecifica = IIf(IsNull(snpPosicaoCampo("cdVerba").Value), 0, snpPosicaoCampo("cdVerba").Value)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsCaracterInutil = IIf(IsNull(snpPosicaoCampo("dsCaracterInutilizacao").Value), "", snpPosicaoCampo("dsCaracterInutilizacao").Value)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).idUltimoCcheque = IIf(IsNull(snpPosicaoCampo("idImpressao").Value), "", snpPosicaoCampo("idImpressao").Value)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).cdTipoVerba = IIf(IsNull(snpPosicaoCampo("cdTipoVerba").Value), 0, snpPosicaoCampo("cdTipoVerba").Value)
                            TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsNiveisFaixaSalarial = IIf(IsNull(snpPosicaoCampo("dsNiveisFaixaSalarial").Value), "", snpPosicaoCampo("dsNiveisFaixaSalarial").Value)

                        Else
                            ' Back-side repetitions are expanded into consecutive lines exactly as
                            ' on the front, each copy getting nrOcorrencia x.
                            For x = 1 To snpPosicaoCampo("nrRepeticoes").Value
                                ReDim Preserve TabPosicaoCampoVerso(0 To UBound6(TabPosicaoCampoVerso, 1) + 1)
                                ReDim Preserve TabPosicaoCampoVersoAux(0 To UBound6(TabPosicaoCampoVerso, 1) + 1)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrLinha = (snpPosicaoCampo("nrLinha").Value / 225) + (x - 1)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                                TabPosicaoCampoVersoAux(UBound6(TabPosicaoCampoVerso, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value
                                If snpPosicaoCampo("nrCampoBoletim").Value < 9000 Then
                                    TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsIdentificacaoCampo = snpPosicaoCampo("nmCampo").Value
                                Else
                                    TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsIdentificacaoCampo = ""
                                End If
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nmTabela = IIf(IsNull(snpPosicaoCampo("nmTabela").Value), "", snpPosicaoCampo("nmTabela").Value)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value
                                'Atribui o tipo do campo a variável.
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).tpCampo = IIf(IsNull(snpPosicaoCampo("tpCampo").Value), "A", snpPosicaoCampo("tpCampo").Value)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrChaveEstrangeira = IIf(IsNull(snpPosicaoCampo("cdChaveEstrangeira").Value), 0, snpPosicaoCampo("cdChaveEstrangeira").Value)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsCamposSql = IIf(IsNull(snpPosicaoCampo("dsCamposSql").Value), "", snpPosicaoCampo("dsCamposSql").Value)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsArgumento = IIf(IsNull(snpPosicaoCampo("dsArgumento").Value), "", snpPosicaoCampo("dsArgumento").Value)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrRepeticoes = IIf(IsNull(snpPosicaoCampo("nrRepeticoes").Value), 0, snpPosicaoCampo("nrRepeticoes").Value)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).nrOcorrencia = x
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).cdVerbaEspecifica = IIf(IsNull(snpPosicaoCampo("cdVerba").Value), 0, snpPosicaoCampo("cdVerba").Value)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsCaracterInutil = IIf(IsNull(snpPosicaoCampo("dsCaracterInutilizacao").Value), "", snpPosicaoCampo("dsCaracterInutilizacao").Value)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).idUltimoCcheque = IIf(IsNull(snpPosicaoCampo("idImpressao").Value), "", snpPosicaoCampo("idImpressao").Value)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).cdTipoVerba = IIf(IsNull(snpPosicaoCampo("cdTipoVerba").Value), 0, snpPosicaoCampo("cdTipoVerba").Value)
                                TabPosicaoCampoVerso(UBound6(TabPosicaoCampoVerso, 1)).dsNiveisFaixaSalarial = IIf(IsNull(snpPosicaoCampo("dsNiveisFaixaSalarial").Value), "", snpPosicaoCampo("dsNiveisFaixaSalarial").Value)
                            Next x
                        End If


                    End If
                End If

                ' These checks run for every row in both modes. A single field with repetitions is
                ' enough to set LocTemRepet.
                If snpPosicaoCampo("nrRepeticoes").Value > 0 Then LocTemRepet = True
                ' Codes 259 and 260 mark that the layout prints a specific message.
                If snpPosicaoCampo("nrCampoBoletim").Value = 259 Or snpPosicaoCampo("nrCampoBoletim").Value = 260 Then locInMensagemEspecifica = True
                ' Codes 217 to 220 mark that the layout prints the general message set. Together
                ' with the flag above, this decides which entries the message lists receive.
                If snpPosicaoCampo("nrCampoBoletim").Value = 217 Or snpPosicaoCampo("nrCampoBoletim").Value = 218 Or snpPosicaoCampo("nrCampoBoletim").Value = 219 Or snpPosicaoCampo("nrCampoBoletim").Value = 220 Then locInMensagem = True

                ' The recess value is taken from the size column of the field coded 9007. If
                ' several such rows exist, the last one read wins.
                If snpPosicaoCampo("nrCampoBoletim").Value = 9007 Then
                    LocRecuo = snpPosicaoCampo("vlTamanhoCampo").Value
                End If

                '*******************************************
                '** INDICADORES NÃO PODEM REPETIR NO EXTRATO
                '*******************************************
                If snpPosicaoCampo("nrCampoBoletim").Value = 1014 And Not IsNull(snpPosicaoCampo("cdVerba").Value) Then
                    ' glbParametro is reused as a found flag in a linear scan of the indicators
                    ' already collected, so a verba listed more than once is stored only once.
                    glbParametro = False
                    ' Starts at 1 because index 0 is the unused slot. On the first indicator
                    ' UBound is 0, so the loop does not run.
                    For i = 1 To UBound6(LocIndicadores, 1)
                        If snpPosicaoCampo("cdVerba").Value = Val(LocIndicadores(i)) Then
                            glbParametro = True
                        End If
                    Next
                    ' Only verbas not found in the scan are appended. Field rows 1014/300,
                    ' 1014/300 and 1014/410 leave the entries 300 and 410.
                    If glbParametro = False Then
                        ReDim Preserve LocIndicadores(0 To UBound6(LocIndicadores, 1) + 1)
                        LocIndicadores(UBound6(LocIndicadores, 1)) = snpPosicaoCampo("cdVerba").Value
                    End If
                End If

                ' Advancing here, after all per-row work, makes sure each field row is handled
                ' exactly once, whatever branch it took.
                snpPosicaoCampo.MoveNext()
            Loop

            Dim i1 As Short
            Dim I2 As Short

            ' The list always starts with 1155 and 1157. Each specific-verba field on the front
            ' (codes 121, 122, 124, 126, 194, 211) appends its cdVerbaEspecifica followed by a
            ' comma.
            LocVerbasEspecFrente = "1155,1157,"
            I2 = UBound6(TabPosicaoCampoFrente, 1)
            ' Runs from 1 to skip the unused slot. The list also receives the value 0 when a field
            ' has no verba set.
            For i1 = 1 To I2
                Select Case TabPosicaoCampoFrente(i1).nrCampoBoletim
                    Case 121, 122, 124, 126, 194, 211
                        LocVerbasEspecFrente = LocVerbasEspecFrente + CStr(TabPosicaoCampoFrente(i1).cdVerbaEspecifica) & ","
                End Select
            Next
            ' Removes the trailing comma. Because the seed is never empty, the length stays
            ' positive; for example, "1155,1157,300," becomes "1155,1157,300".
            LocVerbasEspecFrente = Mid(LocVerbasEspecFrente, 1, Len6(LocVerbasEspecFrente) - 1)

            ' The back side builds its own list the same way. In front-only mode the back array
            ' holds only its unused slot, so the result is just "1155,1157".
            LocVerbasEspecVerso = "1155,1157,"
            I2 = UBound6(TabPosicaoCampoVerso, 1)
            For i1 = 1 To I2
                Select Case TabPosicaoCampoVerso(i1).nrCampoBoletim
                    Case 121, 122, 124, 126, 194, 211
                        LocVerbasEspecVerso = LocVerbasEspecVerso + CStr(TabPosicaoCampoVerso(i1).cdVerbaEspecifica) & ","
                End Select
            Next
            LocVerbasEspecVerso = Mid(LocVerbasEspecVerso, 1, Len6(LocVerbasEspecVerso) - 1)

            ' With both flag types, Geral and Aniversário are queued. SenhaContraCheque is added
            ' only when intranet logon is off.
            If locInMensagem = True And locInMensagemEspecifica = True Then
                lstMensagem.AddItem("Geral", -1)
                lstMensagem.AddItem("Aniversário", -1)
                If UtilizaLogonIntranet() = False Then
                    lstMensagem.AddItem("SenhaContraCheque", -1)
                End If

            Else
                ' With only specific-message fields, Específica goes straight into the priority
                ' list, ahead of anything moved over below.
                If locInMensagemEspecifica = True Then
                    lstPrioridade.AddItem("Específica", -1)
                    If UtilizaLogonIntranet() = False Then
                        lstMensagem.AddItem("SenhaContraCheque", -1)
                    End If
                ElseIf locInMensagem = True Then
                    ' With only general-message fields, Específica is queued in the same list as
                    ' Geral and Aniversário. If neither flag is set, no message entries are added.
                    lstMensagem.AddItem("Geral", -1)
                    lstMensagem.AddItem("Aniversário", -1)
                    lstMensagem.AddItem("Específica", -1)
                    If UtilizaLogonIntranet() = False Then
                        lstMensagem.AddItem("SenhaContraCheque", -1)
                    End If
                End If
            End If

            txtDescricaoFormadoras.Enabled = True

            ' The test-number field is shown only for the types S and P; L, 3 and 4 hide it.
            If locTipoContraCheque = "L" Or locTipoContraCheque = "3" Or locTipoContraCheque = "4" Then
                msknrTeste.Visible = False
            Else
                msknrTeste.Visible = True
            End If

            ' The field recordset is closed once all positions have been copied into the arrays,
            ' so the arrays are now the only copy of the layout.
            snpPosicaoCampo.Close()

            '*** moveu os itens do listbox para que a posição das mensagens seja decrescente.
            For i = 0 To lstMensagem.ListCount - 1
                ' Selecting each index makes Text return that item. Items are appended to
                ' lstPrioridade in list order after any entry already there, so with only specific
                ' messages the result is Específica, then SenhaContraCheque.
                lstMensagem.ListIndex = i
                lstPrioridade.AddItem(lstMensagem.Text, -1)
            Next
            ' lstMensagem only stages items here; after the move it is left empty.
            lstMensagem.Clear()

            ' Locking the code keeps the loaded arrays matched to the report shown. This line is
            ' reached only when every check above passed.
            mskCdRelatorio.Enabled = False

            'HORProgramacao<BLOCO>
            If supAmbienteDesktop() Then

                ' Tooltips are set only in the desktop environment. The control is reached through
                ' CObj because ToolTipText is resolved late.
                Select Case locTipoContraCheque

                    Case "S"
                        CObj(mskCdRelatorio).ToolTipText = "Sequêncial"

                    Case "P"

                        CObj(mskCdRelatorio).ToolTipText = "Paralelo"

                    Case "L"
                        CObj(mskCdRelatorio).ToolTipText = "Frente e Verso"

                    ' The types 3 and 4 have no label, so their tooltip is left empty.
                    Case Else
                        CObj(mskCdRelatorio).ToolTipText = ""

                End Select
            End If
            'HORProgramacao</BLOCO>

        Catch ex As Exception
            ' Any runtime error in the loading is passed to the shared handler with the current
            ' Err object, and the handler leaves with whatever state was built up to that point.
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
