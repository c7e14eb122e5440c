Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUSQL

Partial Module modCALCULO

    ''' <summary>
    ''' Only switches movement flags to "N" and never switches one back on, so a second run gives
    ''' the same result. Items 1117, 1118, 1129, 1130, 1175 and 1240 are also set to "S" by the
    ''' Encargos subs below, so whichever runs last decides their state. Every listed code must be
    ''' present in arrayVerbaApontador.
    ''' </summary>
    Public Sub DesabilitaVerbasFolhaComplementar()

        'PROVISÃO DE FÉRIAS FOLHA COMPL/ mesAnoDisp
        arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).InHabilitadoMovto.Value = "N"
        'PROVISÃO DE FÉRIAS FOLHA COMPL/ mesAnoDispAvos
        arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).InHabilitadoMovto.Value = "N"

        'PROVISÃO DE 13 SALÁRIO FOLHA COMPL.
        arrayVerbaFicha(arrayVerbaApontador(1076).Apontador).InHabilitadoMovto.Value = "N"
        'PROVISÃO DE 13 SALÁRIO FOLHA COMPL/ mesAnoDispAvos
        arrayVerbaFicha(arrayVerbaApontador(1163).Apontador).InHabilitadoMovto.Value = "N"
        'PROVISÃO DE PENSÃO FOLHA COMPL./ mesAnoDisp
        arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).InHabilitadoMovto.Value = "N"
        'PROVISÃO DE PENSÃO FOLHA COMPL./ mesAnoDispAvos
        arrayVerbaFicha(arrayVerbaApontador(1112).Apontador).InHabilitadoMovto.Value = "N"
        'PROVISÃO DE ADICIONAL FÉRIAS FOL. COMPL./ mesAnoDisp
        arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).InHabilitadoMovto.Value = "N"
        'PROVISÃO DE INSS FOLHA COMPL/ mesAnoDisp
        arrayVerbaFicha(arrayVerbaApontador(1113).Apontador).InHabilitadoMovto.Value = "N"
        'PROVISÃO DE FGTS FOLHA COMPL/ mesAnoDisp
        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).InHabilitadoMovto.Value = "N"
        'ADIANTAMENTO D/F FÉRIAS
        arrayVerbaFicha(arrayVerbaApontador(1039).Apontador).InHabilitadoMovto.Value = "N"
        'PREVIDENCIA SOBRE O 13 (13 SALARIO)
        arrayVerbaFicha(arrayVerbaApontador(1042).Apontador).InHabilitadoMovto.Value = "N"
        'FGTS REC. RESC (S/O 13 SALÁRIO)
        arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).InHabilitadoMovto.Value = "N"
        'PROVISÃO D/F - MES ANTERIOR
        arrayVerbaFicha(arrayVerbaApontador(1210).Apontador).InHabilitadoMovto.Value = "N"
        'PROVISÃO PENSÃO ALIMENTÍCIA MÊS ANT. (PROVISÃO DE PENSÃO/AVOS)
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).InHabilitadoMovto.Value = "N"
        'FGTS SOBRE PROVISÃO D/F MÊS ANTERIOR
        arrayVerbaFicha(arrayVerbaApontador(1212).Apontador).InHabilitadoMovto.Value = "N"
        'PREVIDENCIA SOBRE PROVISÃO D/F MÊS ANTERIOR
        arrayVerbaFicha(arrayVerbaApontador(1213).Apontador).InHabilitadoMovto.Value = "N"
        'PREVIDENCIA SOBRE PROVISÃO D/F MÊS ANTERIOR PENSÃO
        arrayVerbaFicha(arrayVerbaApontador(1214).Apontador).InHabilitadoMovto.Value = "N"
        'IRRF FOLHA COMPLEMENTAR
        arrayVerbaFicha(arrayVerbaApontador(1215).Apontador).InHabilitadoMovto.Value = "N"
        'IRRF S/ 13 SALÁRIO REC. RESCISÃO
        arrayVerbaFicha(arrayVerbaApontador(1059).Apontador).InHabilitadoMovto.Value = "N"
        'IRRF S/ PROVISÃO MÊS ANTERIOR
        arrayVerbaFicha(arrayVerbaApontador(1186).Apontador).InHabilitadoMovto.Value = "N"
        'IRRF RESCISÃO PAGAMENTO A MENOR
        arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).InHabilitadoMovto.Value = "N"
        'IRRF S/PROVISAO 13 SAL.MENOR
        arrayVerbaFicha(arrayVerbaApontador(1345).Apontador).InHabilitadoMovto.Value = "N"
        'PROV ABONO PECUNIÁRIO
        arrayVerbaFicha(arrayVerbaApontador(1474).Apontador).InHabilitadoMovto.Value = "N"
        'FGTS SOBRE ABONO
        arrayVerbaFicha(arrayVerbaApontador(1475).Apontador).InHabilitadoMovto.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).InHabilitadoMovto.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1111).Apontador).InHabilitadoMovto.Value = "N"
        ' 1300;"FGTS S/ FÉRIAS";"FÉRIAS";1;"F"
        arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).InHabilitadoMovto.Value = "N"
        ' 1128;"FGTS INDEN. ART.479 CLT";"FGTS";1;"F"
        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).InHabilitadoMovto.Value = "N"

        ' 1160;"FGTS INDEN. ADICIONAL";"FGTS";1;"F"
        arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).InHabilitadoMovto.Value = "N"

        ' 1199;"CONTRIBUIÇÃO SOCIAL RESCISÃO";"FGTS";1;"F"
        arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).InHabilitadoMovto.Value = "N"

        ' 1309;"FGTS RESCISÃO COMPLEMENTAR";"FGTS";1;"F"
        arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).InHabilitadoMovto.Value = "N"

        ' 1310;"FGTS IND. ADIC. RESCISAO COMPLEM.";"FGTS";1;"F"
        arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).InHabilitadoMovto.Value = "N"

        ' 1110;"INSS SOBRE PROV. ABONO";"INSS SOBRE ABONO PECUNIÁRIO";1;"P"
        arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).InHabilitadoMovto.Value = "N"

        arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).InHabilitadoMovto.Value = "N"

        ' 1302;"FGTS SOBRE ABONO PECUNIÁRIO";"INSS SOBRE ABONO PECUNIÁRIO";1;"P"
        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).InHabilitadoMovto.Value = "N"

        ' 1192;"13º SAL.RES.RESCISÃO INTEGRAL";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).InHabilitadoMovto.Value = "N"

        ' 1125;"INSS RES. SOBRE FÉRIAS INDENIZAÇÃO RESCISÃO";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1125).Apontador).InHabilitadoMovto.Value = "N"

        ' 1126;"INSS RECISÃO SOBRE 13º SALÁRIO PROV.";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1126).Apontador).InHabilitadoMovto.Value = "N"

        ' 1162;"INSS RESC. S/ 13º SAL INDENIZADO RESC.";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1162).Apontador).InHabilitadoMovto.Value = "N"

        ' 1183;"INSS RESC. SOBRE AVISO PREVIO INDENIZADO RESC";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1183).Apontador).InHabilitadoMovto.Value = "N"

        ' 1158;"IMP. RENDA SOBRE FÉRIAS INDENIZADO RESCISÃO";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1158).Apontador).InHabilitadoMovto.Value = "N"

        ' 1187;"IMP. RENDA SOBRE 13º SAL. INDEN. RESC.";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).InHabilitadoMovto.Value = "N"

        ' 1188;"IMP. RESCISÃO SOBRE 13º SAL. PROV.";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).InHabilitadoMovto.Value = "N"

        ' 1046;"IMP. RESCI. COMPLEMENTAR SOBRE DIFERENÇA RESCISÃO";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).InHabilitadoMovto.Value = "N"

        ' 1048;"IMPOSTO RENDA SOBRE AVISO PREVIO INDEN. DE RESC.";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).InHabilitadoMovto.Value = "N"

        ' 1189;"IMPOSTO RENDA SOBRE FÉRIAS PROV.";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1189).Apontador).InHabilitadoMovto.Value = "N"

        ' 1114;"FGTS RESCISÃO SOBRE 13º SAL. INDENIZADO";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).InHabilitadoMovto.Value = "N"

        ' 1115;"FGTS RESC. SOBRE FÉRIAS INDENIZADO RESCISÃO";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).InHabilitadoMovto.Value = "N"

        ' 1116;"DECIMO TERCEIRO RESCISÃO INTEGRAL FGTS";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1116).Apontador).InHabilitadoMovto.Value = "N"

        ' 1269;"FGTS RESC SOBRE AVISO PREVIO INDENIZADO RESC";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).InHabilitadoMovto.Value = "N"

        ' 1270;"FGTS RECISÃO SOBRE 13º SAL. PROVISÃO";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).InHabilitadoMovto.Value = "N"

        ' 1271;" INSS SOBRE S/ PROV. 13 SAL.MEN";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1271).Apontador).InHabilitadoMovto.Value = "N"

        ' 1117;"13º RES PROVISÃO SOBRE FGTS";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1117).Apontador).InHabilitadoMovto.Value = "N"

        ' 1129;"FGTS RESC. COMPLEMENTAR SOBRE DIFERENÇA RESCISÃO";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1129).Apontador).InHabilitadoMovto.Value = "N"

        ' 1130;"FGTS RESC. SOBRE AVISO PREVIO INDENIZADO";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1130).Apontador).InHabilitadoMovto.Value = "N"

        ' 1118;"FGTS SOBRE PROVISÃO D/F MÊS ANTERIOR";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1118).Apontador).InHabilitadoMovto.Value = "N"

        ' 1240;"ABONO PECUNIÁRIO INDENIZADO";"RESCISÃO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1240).Apontador).InHabilitadoMovto.Value = "N"

        '   119      1175;   "INSS 1/3 S/F SOBRE ANTERIOR";"RESCISÃO - IND. CONVERSÃO";1;""
        arrayVerbaFicha(arrayVerbaApontador(1175).Apontador).InHabilitadoMovto.Value = "N"

        ' Item 1007 keeps its current flag only when glcDtRescisao passes IsDate6 and
        ' glcRegistroResc is True. VB's And evaluates both sides every time.
        If Not (IsDate6(glcDtRescisao) And glcRegistroResc = True) Then
            arrayVerbaFicha(arrayVerbaApontador(1007).Apontador).InHabilitadoMovto.Value = "N"
        End If

        ' 1005;"SALÁRIO NORMAL";"SALÁRIO";0;""
        arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).InHabilitadoMovto.Value = "N"

    End Sub

    ''' <summary>
    ''' Sets item 1109 from the balance-of-salary options, then blocks writing of the items named by
    ''' formulas 3133 and 3056 unless they are enabled for the supplementary payroll.
    ''' </summary>
    Public Sub DesabilitaVerbasSaldoSalario()

        Dim locTabVerba As DAORecordset
        ' Se for no Plano de Saude, não E&C e nao Previsualizar Resultados, desabilita movimento
        If (glcTipoCalculo = 2 And glcOpcaoCalculo = 3) Or (glcTipoCalculo = 2 And glcOpcaoCalculo = 4) Then Exit Sub

        'S/ Horas Trab. - Saldo de Salário
        If locInSaldoSalario = "S" Then
            'Se o cliente exige a apuração analítica da SM
            If locInSaldoSalarioAnalitico = "S" Then
                ' Unlike the Else branch, the process flag here ends as "N", not "S".
                arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inGravaFicha.Value = "N" 'Não Processa
                arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).InHabilitadoMovto.Value = "N" 'Bloqueia o movimento
                arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inHabilitadoProcesso.Value = "N" ' Habilitado para Avisos
            End If
        Else 'Nao existe SM, desabilita movimento, pois nao processará
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inGravaFicha.Value = "N" 'Não Processa
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).InHabilitadoMovto.Value = "N" 'Bloqueia o movimento
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inHabilitadoProcesso.Value = "S" ' Habilitado para Avisos
        End If

        ' Item 3133 is always read; 3056 is added only when locTpAvisoPrevio is exactly "T". Each
        ' row's cdConteudo is itself an item code and must exist in arrayVerbaApontador.
        Dim S As Object
        S = "SELECT cdConteudo from Verba, BaseFormula"
        S = S & " WHERE (cdVerba = 3133"
        If locTpAvisoPrevio = "T" Then
            S = S & " or " & "cdVerba = 3056"
        End If
        ' The parentheses keep the OR inside the cdVerba test. Without them, the 3133 row would
        ' pair with every BaseFormula row instead of only the joined one.
        S = S & ") and BaseFormula.cdFormula = Verba.cdFormula"

        ' A True return leaves before the loop, so none of the queried items change. The 1109
        ' flags set above stay as they are.
        If supCreateRecordset(S, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locTabVerba) Then Exit Sub

        Do While Not locTabVerba.EOF

            ' Codes are padded to four digits before the substring search, so 109 is looked up as
            ' "0109" and 1109 as "1109". LocVerbasHabilitadasFolCompl must hold codes in that same
            ' four-digit form. An item found there keeps all its flags and is only marked as
            ' balance-of-salary on a supplementary payroll.
            If InStr(LocVerbasHabilitadasFolCompl, Format6(locTabVerba("CdConteudo").Value, "0000")) = 0 Then
                arrayVerbaFicha(arrayVerbaApontador(locTabVerba("CdConteudo").Value).Apontador).inGravaFicha.Value = "N"

                ' Items whose movement flag is "I" keep their process flag; all others get "R".
                ' The same rule is applied to the linked item below.
                If arrayVerbaFicha(arrayVerbaApontador(locTabVerba("CdConteudo").Value).Apontador).InHabilitadoMovto.Value <> "I" Then
                    arrayVerbaFicha(arrayVerbaApontador(locTabVerba("CdConteudo").Value).Apontador).inHabilitadoProcesso.Value = "R"
                End If
                locVerbaOrigem = arrayVerbaFicha(arrayVerbaApontador(locTabVerba("CdConteudo").Value).Apontador).cdverbaOrigem
                ' Only one link is followed: the origin item when cdverbaOrigem is above zero,
                ' otherwise the destination item. When neither is above zero, no linked item is
                ' touched.
                If locVerbaOrigem > 0 Then
                    If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value <> "I" Then
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "R"
                    End If
                Else
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(locTabVerba("CdConteudo").Value).Apontador).cdverbaDestino
                    If locVerbaDestino > 0 Then
                        If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value <> "I" Then
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inHabilitadoProcesso.Value = "R"
                        End If
                    End If
                End If
            Else
                arrayVerbaFicha(arrayVerbaApontador(locTabVerba("CdConteudo").Value).Apontador).inVerbaSaldoSalarioNaFolhaComplementar = True
            End If

            ' Without this step the loop would read the same row forever.
            locTabVerba.MoveNext()
        Loop
        locTabVerba.Close()

    End Sub

    ''' <summary>
    ''' Item 3181 is switched on only when its flag is exactly "N"; any other value, such as "I", is
    ''' kept. The items in the Select are set to "S" whatever their current value.
    ''' </summary>
    Public Sub EncargosFGTS13S()
        'FGTS S/ 13 Salário Integral
        If arrayVerbaFicha(arrayVerbaApontador(3181).Apontador).InHabilitadoMovto.Value = "N" Then
            arrayVerbaFicha(arrayVerbaApontador(3181).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3181).Apontador).inGravaFicha.Value = "S"
        End If

        ' Any tpFGTS other than "E" or "T", including empty, enables none of these items. 1301 and
        ' 1303 are shared by all three Encargos subs, so calling several of them sets the same
        ' items to the same value again.
        Select Case sncFuncionario("tpFGTS").Value
            Case "E" 'FGTS SOBRE 13 SALARIO NA RESCISAO INTEGRAL
                arrayVerbaFicha(arrayVerbaApontador(1301).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1301).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1118).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1118).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1383).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1383).Apontador).inGravaFicha.Value = "S"
            Case "T" 'FGTS SOBRE 13 SALARIO
                arrayVerbaFicha(arrayVerbaApontador(1303).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1303).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1130).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1130).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1385).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1385).Apontador).inGravaFicha.Value = "S"
        End Select

    End Sub

    ''' <summary>
    ''' Same pattern as EncargosFGTS13S, guarded on item 3180, with 1117/1382 for "E" and 1129/1384
    ''' for "T".
    ''' </summary>
    Public Sub EncargosFGTSFolha()
        'FGTS O3 - FGTS sobre Folha
        If arrayVerbaFicha(arrayVerbaApontador(3180).Apontador).InHabilitadoMovto.Value = "N" Then
            arrayVerbaFicha(arrayVerbaApontador(3180).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3180).Apontador).inGravaFicha.Value = "S"
        End If

        Select Case sncFuncionario("tpFGTS").Value
            Case "E" 'FGTS SOBRE FOLHA NA RESCISAO INTEGRAL
                arrayVerbaFicha(arrayVerbaApontador(1301).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1301).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1117).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1117).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1382).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1382).Apontador).inGravaFicha.Value = "S"
            Case "T"
                arrayVerbaFicha(arrayVerbaApontador(1303).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1303).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1129).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1129).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1384).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1384).Apontador).inGravaFicha.Value = "S"
        End Select
    End Sub

    ''' <summary>
    ''' Items 3236 and 3164 are each switched on only from "N". Writing inGravaFicha before the
    ''' movement flag has no effect on the result.
    ''' </summary>
    Public Sub EncargosFGTSIndeniz()
        'Calcula ou não FGTS sobre Indenizações
        If arrayVerbaFicha(arrayVerbaApontador(3236).Apontador).InHabilitadoMovto.Value = "N" Then
            arrayVerbaFicha(arrayVerbaApontador(3236).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3236).Apontador).InHabilitadoMovto.Value = "S"
        End If

        If arrayVerbaFicha(arrayVerbaApontador(3164).Apontador).InHabilitadoMovto.Value = "N" Then
            arrayVerbaFicha(arrayVerbaApontador(3164).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3164).Apontador).InHabilitadoMovto.Value = "S"
        End If

        Select Case sncFuncionario("tpFGTS").Value
            Case "E" 'FGTS SOBRE INDENIZAÇÃO NA RESCISAO INTEGRAL
                arrayVerbaFicha(arrayVerbaApontador(1301).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1301).Apontador).inGravaFicha.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1237).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1237).Apontador).inGravaFicha.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1387).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1387).Apontador).inGravaFicha.Value = "S"

                ' 1240 is among the items DesabilitaVerbasFolhaComplementar switches off, so
                ' calling that sub afterwards turns it off again.
                arrayVerbaFicha(arrayVerbaApontador(1240).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1240).Apontador).inGravaFicha.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1386).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1386).Apontador).inGravaFicha.Value = "S"

            Case "T" 'FGTS SOBRE INDENIZAÇÃO
                arrayVerbaFicha(arrayVerbaApontador(1303).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1303).Apontador).inGravaFicha.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1238).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1238).Apontador).inGravaFicha.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1389).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1389).Apontador).inGravaFicha.Value = "S"

                ' 1175 is likewise switched off by DesabilitaVerbasFolhaComplementar, so the later
                ' of the two calls decides its state.
                arrayVerbaFicha(arrayVerbaApontador(1175).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1175).Apontador).inGravaFicha.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1388).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1388).Apontador).inGravaFicha.Value = "S"
        End Select

    End Sub

End Module
