' Prints the parameter part of an absence and leave statement for the selected employee, one line
' at a time, by filling locLinha with supMontaLinha and writing it with supImprimeLinha. The
' vacation routine walks the period list in LocMovimentoFerias three times. Before each period it
' calls VerificasePossuiFaltasAfastFerias and then reads the shared SnpAfastFaltas recordset. The
' thirteenth-salary routine does the same with LocMovimentoDecimo and
' VerificasePossuiFaltasAfast13. Each helper function runs one query built in the shared glbSql
' string, so a caller that still needs a query in glbSql loses it when a helper runs.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrExtratoFaltasAfastamentos
    Inherits SUControlador

#Region "Objetos do tipo Seleção de Funcionário"
    ''' <summary>
    ''' Contract sequence mask; RetornaSePerdeOuSuspende reads its Text through Val, so empty or
    ''' non-numeric text filters on contract 0.
    ''' </summary>
    Public WithEvents mskSqContrato As SUControls.ISUMask
#End Region

    ''' <summary>
    ''' Prints the vacation section in three passes over the same periods: first a single "Tipo de
    ''' Férias" line, then the faltas ranges and the afastamento range, then each absence and leave
    ''' reason with loss of vacation. Each pass calls VerificasePossuiFaltasAfastFerias again for
    ''' every period, because the later passes run SnpAfastFaltas to EOF with MoveNext.
    ''' </summary>
    Private Sub SubListaParametrizacaoFerias()

        'Esta sub lista as parametrizações do funcionário selecionado
        'para as faltas e afastamentos.

        'Variáveis para a SELECT
        Dim LcCont As Short
        Dim LcQrdCampos() As String
        Dim LcPano As String
        Dim LcCdFaixa As Short

        Dim LcFaixa As String

        Dim LcTipoFerias As String

        Dim LcBolFalta As Boolean
        Dim LcBolFoiParaFaltas As Boolean
        Dim LcBolFoiParaAfast As Boolean

        'Variável que Verifica se imprimiu Afastamento

        Dim LcImprimiuAfas2 As Boolean

        Dim LcCdMotivo() As Short

        Dim origem As Short

        ' Class-level flag; resetting it here lets the Afastamentos block of the second pass print
        ' once in each call, over all periods together.
        LocImprimiuAfas = False
        ' Slot 0 is never searched, because the lookups start at index 1. A UBound of 0 therefore
        ' means no reason codes are listed yet, and the For loops below do not run.
        ReDim LcCdMotivo(0)

        Dim LcBolTemParamFalta As Boolean

        LcBolTemParamFalta = False

        SubListaCabecalhoParametrizacaoFerias()

        Dim LcBolFaltaAfastLista As Boolean

        ' Listando o tipo de férias
        For LcCont = 1 To LocContadorFerias

            LcBolFaltaAfastLista = False

            ' Only period entries whose Campo1 is "1" are listed; Campo2 holds the period key that
            ' is passed to the query.
            If LocMovimentoFerias(LcCont).Campo1 = "1" Then
                LcPano = LocMovimentoFerias(LcCont).Campo2  ' Pano
                ' The code reads SnpAfastFaltas right after this call, so it relies on the call to
                ' hold this period's records there.
                LcBolFalta = VerificasePossuiFaltasAfastFerias(SelecaoFuncionario.Matricula,
                                                            SelecaoFuncionario.Contrato,
                                                            LcPano)

                ' This pass looks only at the record the recordset is on, with no MoveNext. The
                ' type line therefore comes from the first period whose current record is a falta
                ' or an afastamento.
                If Not SnpAfastFaltas.EOF Then

                    ' The first character of dsSituacao picks the branch: "F" for falta, "A" for
                    ' afastamento.
                    If Mid(SnpAfastFaltas("dsSituacao").Value, 1, 1) = "F" Then

                        ' LcBolTemParamFalta makes the type line print at most once per call,
                        ' whichever branch sets it first.
                        If Not LcBolTemParamFalta Then
                            LcBolTemParamFalta = True
                            LcFaixa = SnpAfastFaltas("dsInstalacaoAusenciaFerias").Value
                            LcQrdCampos = VB6Methods.Split6(LcFaixa, "@")

                            'Pega o tipo de ferias 
                            LcTipoFerias = RetornaTipoFerias(SnpAfastFaltas("cdTipoFerias").Value)

                            supMontaLinha(locLinha, "Tipo de Férias:", 18)
                            ' The type code is padded to two digits, so code 3 prints as "03 - "
                            ' followed by the text from RetornaTipoFerias.
                            supMontaLinha(locLinha, VB6Methods.Format6(SnpAfastFaltas("cdTipoFerias").Value, "00") & " - " & LcTipoFerias, 30, "E", 17)

                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")
                        End If
                    Else

                        If Mid(SnpAfastFaltas("dsSituacao").Value, 1, 1) = "A" Then
                            If Not LcBolTemParamFalta Then
                                LcFaixa = SnpAfastFaltas("dsInstalacaoAfastamentoFerias").Value
                                LcQrdCampos = VB6Methods.Split6(LcFaixa, "@")

                                'Pega o tipo de ferias
                                LcTipoFerias = RetornaTipoFerias(SnpAfastFaltas("cdTipoFerias").Value)

                                supMontaLinha(locLinha, "Tipo de Férias:", 18)
                                supMontaLinha(locLinha, VB6Methods.Format6(SnpAfastFaltas("cdTipoFerias").Value, "00") & " - " & LcTipoFerias, 30, "E", 17)

                                supImprimeLinha(locLinha, "")
                                supImprimeLinha(locLinha, "")

                                LcBolTemParamFalta = True

                            End If

                        End If

                    End If

                End If
            End If
        Next

        LcCont = 0

        For LcCont = 1 To LocContadorFerias

            LcBolFaltaAfastLista = False

            If LocMovimentoFerias(LcCont).Campo1 = "1" Then
                LcPano = LocMovimentoFerias(LcCont).Campo2  ' Pano
                LcBolFalta = VerificasePossuiFaltasAfastFerias(SelecaoFuncionario.Matricula,
                                                        SelecaoFuncionario.Contrato,
                                                        LcPano)

                ' Walks every record of the period. LcBolFalta, the result of the query call,
                ' gates all printing, so when it is False the records are skipped without output.
                While Not SnpAfastFaltas.EOF

                    'Listar as faltas
                    '---------------

                    'Checagem da Situação

                    'Faltas
                    If LcBolFalta Then

                        ' Each installation string holds '@'-separated fields. A falta row needs
                        ' at least five of them and an afastamento row at least four, or the
                        ' indexing below goes out of range.
                        If Trim(SnpAfastFaltas("dsInstalacaoAusenciaFerias").Value) <> "" And Mid(SnpAfastFaltas("dsSituacao").Value, 1, 1) = "F" Then

                            LcQrdCampos = VB6Methods.Split6(SnpAfastFaltas("dsInstalacaoAusenciaFerias").Value, "@")

                            ' Fields 0 and 1 go to FunListaCampoDeInstalacaoFerias, and its return
                            ' value is printed under "De". Fields 2, 3 and 4 fill the "Até", "Dias
                            ' de Direito" and "Dias de Abono" columns, each padded to three
                            ' digits, so 5 prints as "005".
                            LcCdFaixa = FunListaCampoDeInstalacaoFerias(LcQrdCampos(0), LcQrdCampos(1))

                            ' These headings are not guarded by a flag, so each matching falta
                            ' record prints its own "Faltas:" heading and column titles.
                            supMontaLinha(locLinha, "Faltas:", 10)
                            supImprimeLinha(locLinha, "")

                            supMontaLinha(locLinha, "De      Até    Dias de Direito    Dias de Abono", 47)
                            supImprimeLinha(locLinha, "")

                            supMontaLinha(locLinha, VB6Methods.Format6(LcCdFaixa, "000"), 4)
                            supMontaLinha(locLinha, VB6Methods.Format6(LcQrdCampos(2), "000"), 4, "D", 8)

                            supMontaLinha(locLinha, VB6Methods.Format6(LcQrdCampos(3), "000"), 4, "D", 27)

                            supMontaLinha(locLinha, VB6Methods.Format6(LcQrdCampos(4), "000"), 4, "D", 44)

                            supImprimeLinha(locLinha, "")

                        ElseIf Trim(SnpAfastFaltas("dsInstalacaoAfastamentoFerias").Value) <> "" And Mid(SnpAfastFaltas("dsSituacao").Value, 1, 1) = "A" Then

                            LcQrdCampos = VB6Methods.Split6(SnpAfastFaltas("dsInstalacaoAfastamentoFerias").Value, "@")

                            If Not LocImprimiuAfas Then 'Verifica se já imprimiu o Afastamento

                                'coloca no vetor
                                FunListaCampoDeInstalacaoAfastFerias(LcQrdCampos(0), LcQrdCampos(1))

                                supImprimeLinha(locLinha, "")

                                supMontaLinha(locLinha, "Afastamentos:", 15)
                                supImprimeLinha(locLinha, "")

                                supMontaLinha(locLinha, "De      Até    Dias Perdidos", 40)
                                supImprimeLinha(locLinha, "")

                                ' LcCdFaixa still holds the value left by the last falta row
                                ' printed earlier in this call, or 0 if none was printed.
                                supMontaLinha(locLinha, VB6Methods.Format6(LcCdFaixa, "000"), 4)
                                supMontaLinha(locLinha, VB6Methods.Format6(LcQrdCampos(2), "000"), 4, "D", 8)
                                supMontaLinha(locLinha, VB6Methods.Format6(LcQrdCampos(3), "000"), 4, "D", 25)

                                supImprimeLinha(locLinha, "")

                                supImprimeLinha(locLinha, "")
                                ' Setting the flag here stops later afastamento records of any
                                ' period from printing the block again in this call.
                                LocImprimiuAfas = True

                            End If

                        End If

                    End If

                    SnpAfastFaltas.MoveNext()
                End While

            End If

        Next

        LcCont = 0
        ' Listando faltas e afastamentos com perda para férias
        For LcCont = 1 To LocContadorFerias

            LcBolFaltaAfastLista = False

            If LocMovimentoFerias(LcCont).Campo1 = "1" Then
                LcPano = LocMovimentoFerias(LcCont).Campo2  ' Pano
                LcBolFalta = VerificasePossuiFaltasAfastFerias(SelecaoFuncionario.Matricula,
                                                        SelecaoFuncionario.Contrato,
                                                        LcPano)


                'Listar as faltas com perda para ferias
                '--------------------------------------

                LcBolFoiParaFaltas = False
                LcBolFoiParaAfast = False
                LcBolFaltaAfastLista = False


                ' A period with no records jumps to proximo_Lanc, which skips both the separating
                ' blank line and the record loop.
                If SnpAfastFaltas.EOF Then
                    GoTo proximo_Lanc
                Else
                    supImprimeLinha(locLinha, "")
                End If

                While Not SnpAfastFaltas.EOF

                    If LcBolFalta Then

                        If Mid(SnpAfastFaltas("dsSituacao").Value, 1, 1) = "F" Then

                            ' LcPano is reused here to hold the absence description text, not the
                            ' period key.
                            LcPano = RetornaDescriçãoAusencia(SnpAfastFaltas("CdMotivo").Value)

                            If Not LcBolFoiParaFaltas Then

                                supMontaLinha(locLinha, "Parametrização das Faltas com perda para Férias:", 50)
                                supImprimeLinha(locLinha, "")

                                LcBolFoiParaFaltas = True
                                ' Records that a faltas heading was printed, so later afastamento
                                ' records start with a blank line.
                                LcImprimiuAfas2 = True

                            End If

                            '''''''''''''''''
                            'Se achar imprimir

                            For origem = 1 To VB6ArrayMethods.UBound6(LcCdMotivo, 1)

                                If LcCdMotivo(origem) = SnpAfastFaltas("CdMotivo").Value Then

                                    LcBolFaltaAfastLista = True

                                    Exit For

                                End If

                            Next origem

                            ' LcBolFaltaAfastLista is reset only at the start of each period. Once
                            ' a match sets it, it stays True for the rest of that period's
                            ' records. LcCdMotivo is not reset between periods, so a code printed
                            ' for one period is not printed again for a later one.
                            If Not LcBolFaltaAfastLista Then
                                'Se não achar nenhum igual, imprimir

                                supMontaLinha(locLinha, VB6Methods.Format6(SnpAfastFaltas("CdMotivo").Value, "0000") & " - " & LcPano, 50)
                                supImprimeLinha(locLinha, "")


                                ' Grows the list by one slot and keeps the old entries. For
                                ' example, the first new code 12 makes UBound 1 and stores 12 in
                                ' slot 1, and a later record with code 12 then matches at origem =
                                ' 1.
                                ReDim Preserve LcCdMotivo(VB6ArrayMethods.UBound6(LcCdMotivo, 1) + 1)

                                LcCdMotivo(VB6ArrayMethods.UBound6(LcCdMotivo, 1)) = SnpAfastFaltas("CdMotivo").Value

                            End If


                        Else

                            'Afastamento
                            '-----------

                            ' Checa o status

                            If Mid(SnpAfastFaltas("dsSituacao").Value, 1, 1) = "A" Then
                                ' Separates the afastamento part from a faltas part already
                                ' printed; the flag is never cleared inside the loop.
                                If LcImprimiuAfas2 Then

                                    supImprimeLinha(locLinha, "")

                                End If

                                LcPano = RetornaDescriçãoMotivoAfastamento(SnpAfastFaltas("CdMotivo").Value)

                                If Not LcBolFoiParaAfast Then

                                    supMontaLinha(locLinha, "Parametrização dos Afastamentos com perda para Férias:", 58)

                                    supImprimeLinha(locLinha, "")

                                    LcBolFoiParaAfast = True
                                End If

                                '''''''''''''''''
                                'Se achar imprimir

                                For origem = 1 To VB6ArrayMethods.UBound6(LcCdMotivo, 1)

                                    If LcCdMotivo(origem) = SnpAfastFaltas("CdMotivo").Value Then

                                        LcBolFaltaAfastLista = True

                                        Exit For

                                    End If

                                Next origem

                                ' Afastamento codes share the same LcCdMotivo list as falta codes,
                                ' so a leave code equal to an absence code already listed is not
                                ' printed.
                                If Not LcBolFaltaAfastLista Then
                                    'Se não achar nenhum igual, imprimir

                                    supMontaLinha(locLinha, VB6Methods.Format6(SnpAfastFaltas("CdMotivo").Value, "0000") & " - " & LcPano, 60)
                                    supImprimeLinha(locLinha, "")


                                    ReDim Preserve LcCdMotivo(VB6ArrayMethods.UBound6(LcCdMotivo, 1) + 1)

                                    LcCdMotivo(VB6ArrayMethods.UBound6(LcCdMotivo, 1)) = SnpAfastFaltas("CdMotivo").Value

                                    supImprimeLinha(locLinha, "")

                                    ' Each of the four flags prints "Sim" only when the column is
                                    ' exactly "S"; any other value prints "Não".
                                    supMontaLinha(locLinha, "Considerar para Perda de Férias:", 60, "D")

                                    If SnpAfastFaltas("inPerdeFerias").Value = "S" Then
                                        supMontaLinha(locLinha, "Sim", 3, , 62)
                                    Else
                                        supMontaLinha(locLinha, "Não", 3, , 62)
                                    End If

                                    supImprimeLinha(locLinha, "")

                                    supMontaLinha(locLinha, "Considerar para Suspensão/Prorrogação Período Aquisitivo:", 60, "D")

                                    If SnpAfastFaltas("inSuspendeFerias").Value = "S" Then
                                        supMontaLinha(locLinha, "Sim", 3, , 62)
                                    Else
                                        supMontaLinha(locLinha, "Não", 3, , 62)
                                    End If

                                    supImprimeLinha(locLinha, "")

                                    supMontaLinha(locLinha, "Considerar para Interrupção do Período Aquisitivo:", 60, "D")

                                    If SnpAfastFaltas("inInterrompeFerias").Value = "S" Then
                                        supMontaLinha(locLinha, "Sim", 3, , 62)
                                    Else
                                        supMontaLinha(locLinha, "Não", 3, , 62)
                                    End If

                                    supImprimeLinha(locLinha, "")

                                    supMontaLinha(locLinha, "Não Alterar a Data do Período Aquisitivo:", 60, "D")

                                    If SnpAfastFaltas("inNaoAlteraPeriodoFerias").Value = "S" Then
                                        supMontaLinha(locLinha, "Sim", 3, , 62)
                                    Else
                                        supMontaLinha(locLinha, "Não", 3, , 62)
                                    End If

                                    supImprimeLinha(locLinha, "")
                                End If

                                ' These two blank lines print for every afastamento record, even
                                ' when its code was already listed.
                                supImprimeLinha(locLinha, "")
                                supImprimeLinha(locLinha, "")
                            End If

                        End If

                    End If


                    SnpAfastFaltas.MoveNext()
                End While
proximo_Lanc:

            End If


        Next

        supImprimeLinha(locLinha, "")

        LcBolFoiParaFaltas = False
        LcBolFoiParaAfast = False
        LcImprimiuAfas2 = False
        LcBolTemParamFalta = False

    End Sub


    ''' <summary>
    ''' Prints the thirteenth-salary section. For each month entry marked "1" it lists that month's
    ''' afastamento reasons and falta reasons under headings. Each heading prints at most once per
    ''' call, across all months. Codes are not de-duplicated, so a reason that repeats across months
    ''' prints again.
    ''' </summary>
    Private Sub SubListaParametrizacaoDecimoTerceiro()

        'Esta sub lista as parametrizações do funcionário selecionado
        'para as faltas e afastamentos.

        'Variáveis para a SELECT
        Dim LcCont As Short

        Dim LcPano As Short

        Dim LcPtAusencia As String


        Dim LcImprimiuFaixa As Boolean

        Dim LcImprimiuAfast As Boolean

        Dim LcImprimiuAfast1 As Boolean


        SubListaCabecalhoParametrizacaoDecimoTerceiro()

        LcImprimiuFaixa = False
        LcImprimiuAfast = False
        LcImprimiuAfast1 = False

        ' Faltas

        For LcCont = 1 To LocContador13            'Total de meses


            If LocMovimentoDecimo(LcCont).Campo1 = "1" Then

                ' Takes Campo2 from its seventh character to the end and converts it to Short. For
                ' example, "abcdef15" gives 15; a non-numeric or too-large remainder makes the
                ' conversion throw.
                LcPano = Mid(LocMovimentoDecimo(LcCont).Campo2, 7)

                ' The Boolean result is discarded; the loop only reads the records left in
                ' SnpAfastFaltas.
                VerificasePossuiFaltasAfast13(SelecaoFuncionario.Matricula,
                                              SelecaoFuncionario.Contrato,
                                              LcPano)

                'Listar as faltas
                '---------------


                While Not SnpAfastFaltas.EOF

                    ' This is an exact comparison with "A", unlike the first-character test in the
                    ' vacation routine. Any other situation, including a longer text that starts
                    ' with "A", goes to the faltas branch.
                    If SnpAfastFaltas("dsSituacao").Value = "A" Then
                        LcImprimiuAfast1 = True

                        LcPtAusencia = RetornaDescriçãoMotivoAfastamento(SnpAfastFaltas("CdMotivo").Value)

                        If Not LcImprimiuAfast Then

                            supMontaLinha(locLinha, "Parametrização dos Afastamentos com perda para Décimo Terceiro Salário:", 80)
                            supImprimeLinha(locLinha, "")

                            LcImprimiuAfast = True

                        End If

                        ' Codes are padded to two digits: 5 prints as "05", and 123 stays "123".
                        supMontaLinha(locLinha, VB6Methods.Format6(SnpAfastFaltas("CdMotivo").Value, "00") & " - " & LcPtAusencia, 50)

                        supImprimeLinha(locLinha, "")

                    Else

                        LcPtAusencia = RetornaDescriçãoAusencia(SnpAfastFaltas("CdMotivo").Value)

                        If Not LcImprimiuFaixa Then

                            ' A blank line separates the faltas heading from afastamento lines
                            ' printed before it, in this month or an earlier one.
                            If LcImprimiuAfast1 Then

                                supImprimeLinha(locLinha, "")

                            End If

                            supMontaLinha(locLinha, "Parametrização das Faltas com perda para Décimo Terceiro Salário:", 80)
                            supImprimeLinha(locLinha, "")

                            LcImprimiuFaixa = True

                        End If

                        supMontaLinha(locLinha, VB6Methods.Format6(SnpAfastFaltas("CdMotivo").Value, "00") & " - " & LcPtAusencia, 50)

                        supImprimeLinha(locLinha, "")

                    End If
                    SnpAfastFaltas.MoveNext()
                End While

                ' One blank line closes every month entry that is processed, even when it had no
                ' records.
                supImprimeLinha(locLinha, "")

            End If
        Next

        LcImprimiuFaixa = False
        LcImprimiuAfast = False
        LcImprimiuAfast1 = False

    End Sub

    ''' <summary>
    ''' Returns QtMesesAquisicao for a vacation type. It returns 0 when no row matches or when the
    ''' recordset cannot be created, since the Short local starts at 0.
    ''' </summary>
    Private Function RetornaQrMesesInstalacaoFerias(ByVal PCdTipoFerias As Object) As Short

        ' The code is concatenated into the SQL text, so it must render as a valid literal for the
        ' column.
        glbSql = "SELECT QtMesesAquisicao FROM InstalacaoFerias " & "WHERE cdTipoFerias = " & PCdTipoFerias

        Dim LcQtMesesAq As Short

        Dim sqlquery1 As DAORecordset

        ' supCreateRecordset reports success as its result and hands the recordset back in its
        ' last argument; on failure nothing is read or closed.
        If supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetFastLoad, glbPlataforma, sqlquery1) Then

            If Not sqlquery1.EOF Then
                LcQtMesesAq = sqlquery1("qtMesesAquisicao").Value
            Else
                LcQtMesesAq = 0
            End If

            sqlquery1.Close()
        End If

        RetornaQrMesesInstalacaoFerias = LcQtMesesAq

    End Function

    ''' <summary>
    ''' Returns the job as "code - description", for example "7 - " followed by the name. It returns
    ''' an empty string when no row matches and Nothing when the recordset cannot be created.
    ''' </summary>
    Private Function RetornaDescriçãoCargo(ByVal pcdCargo As Object) As String

        glbSql = "SELECT cdCargo, DsCargo FROM cargo p "


        glbSql = glbSql & " WHERE Cdcargo = " & pcdCargo

        Dim LcDsCargo As String

        Dim sqlquery1 As DAORecordset

        If supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetFastLoad, glbPlataforma, sqlquery1) Then

            If Not sqlquery1.EOF Then
                LcDsCargo = sqlquery1("cdCargo").Value & " - " & sqlquery1("DsCargo").Value
            Else
                LcDsCargo = ""
            End If

            sqlquery1.Close()
        End If

        RetornaDescriçãoCargo = LcDsCargo

    End Function


    ''' <summary>
    ''' Has no declared return type, so it returns Object. That is the dsAfastamento value when a
    ''' row matches, "" when none does, and Nothing if the recordset fails. Callers join it with
    ''' &amp;, which treats Nothing as empty text.
    ''' </summary>
    Private Function RetornaDescriçãoMotivoAfastamento(ByVal PCdMotivo As Object)

        'Retorna a Descrição do Motivo do Afastamento
        glbSql = "SELECT dsAfastamento FROM MotivoAfastamento "


        glbSql = glbSql & " WHERE CdAfastamento = " & PCdMotivo

        Dim LcDsAfastamento As Object
        Dim sql_recordset_motivos As DAORecordset

        If supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetFastLoad, glbPlataforma, sql_recordset_motivos) Then

            If Not sql_recordset_motivos.EOF Then
                LcDsAfastamento = sql_recordset_motivos("dsAfastamento").Value
            Else
                LcDsAfastamento = ""
            End If

            sql_recordset_motivos.Close()
        End If

        RetornaDescriçãoMotivoAfastamento = LcDsAfastamento

    End Function

    ''' <summary>
    ''' Same pattern as RetornaDescriçãoMotivoAfastamento, but it looks up the Ausencia table by
    ''' CdAusencia and returns DsAusencia, "" or Nothing.
    ''' </summary>
    Private Function RetornaDescriçãoAusencia(ByVal PCdMotivo As Object)

        'Retorna a Descrição do Motivo da Ausencia
        glbSql = "SELECT dsAusencia FROM Ausencia "


        glbSql = glbSql & " WHERE CdAusencia = " & PCdMotivo

        Dim LcDsAusencia As Object
        Dim sql_recordset_ausenc As DAORecordset

        If supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetFastLoad, glbPlataforma, sql_recordset_ausenc) Then

            If Not sql_recordset_ausenc.EOF Then
                LcDsAusencia = sql_recordset_ausenc("DsAusencia").Value
            Else
                LcDsAusencia = ""
            End If

            sql_recordset_ausenc.Close()
        End If

        RetornaDescriçãoAusencia = LcDsAusencia

    End Function


    ''' <summary>
    ''' Looks up inRetorno in HistoricoFaixaTempo for the selected employee, the contract typed in
    ''' mskSqContrato, the period start date and the band. It returns "" when no row matches and
    ''' Nothing when the recordset cannot be created.
    ''' </summary>
    Private Function RetornaSePerdeOuSuspende(ByVal Pano As Object, ByVal PcdFaixa As Object) As String

        'Para as faltas verificar se ela está Suspendendo ou Perdendo Faltas

        glbSql = "SELECT InRetorno FROM HistoricoFaixaTempo h "

        ' Val reads only the leading numeric part, so "12abc" gives 12 and non-numeric text gives
        ' 0.
        glbSql = glbSql & " WHERE H.CdMatricula = " & Val(SelecaoFuncionario.Matricula)
        glbSql = glbSql & " AND H.SqContrato = " & Val(mskSqContrato.Text)
        ' The date goes between # signs as month/day/four-digit year, the date-literal form of the
        ' DAO/Access SQL that this query runs through.
        glbSql = glbSql & " AND H.DtInicioPeriodo = #" & VB6Methods.Format6(Pano, "mm/dd/yyyy") & "#"
        glbSql = glbSql & " AND H.CdFaixa = " & PcdFaixa

        Dim LcInRetorno As String
        Dim sqlquery1 As DAORecordset

        If supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetFastLoad, glbPlataforma, sqlquery1) Then

            If Not sqlquery1.EOF Then
                ' Only the first matching row is read; any further matches are ignored.
                LcInRetorno = sqlquery1("inRetorno").Value
            Else
                LcInRetorno = ""
            End If

        End If

        RetornaSePerdeOuSuspende = LcInRetorno


    End Function


End Class
